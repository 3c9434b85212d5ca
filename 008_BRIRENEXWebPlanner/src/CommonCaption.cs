/*
 * Groups the caption settings shared by planner events: whether and how a caption may be edited,
 * the confirmation and input prompt texts, the hint content, a length limit, and nested glyph and
 * hint objects. The public constructor creates fresh CaptionGlyphs and CaptionHints. The protected
 * serialization constructor restores every field, the nested ones included, from the keys that
 * GetObjectData writes. The two default texts are constants shared by the field initialisers and
 * the DefaultValue attributes, so the designer sees untouched text as default.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Web.UI;
using System.Web.UI.WebControls;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	[TypeConverter( typeof( CommonCaptionConverter ) )]
	[Serializable()]
	public class CommonCaption : ISerializable
	{
		#region Constants

		/// <summary>
		/// Used both to initialise _changeConfirmText and in the DefaultValue attribute of
		/// ChangeConfirmText. Editing the text here changes both together, so a fresh instance is
		/// still reported as default.
		/// </summary>
		private const string DefaultChangeConfirmText = "Change the event's caption?";
		/// <summary>
		/// Plays the same double role for _inputPrompt and InputPrompt.
		/// </summary>
		private const string DefaultInputPrompt = "Please enter a caption for the event:";

		#endregion // Constants

		#region Field variables

		private CaptionGlyphs _glyphs;
		private CaptionHints _hints;
		private bool _allowCaptionChange = true;
		private CaptionHintContent _captionHintStyle = CaptionHintContent.Caption;
		private string _changeConfirmText = DefaultChangeConfirmText;
		private bool _enterCaptionForNewEvent = true;
		private string _inputPrompt = DefaultInputPrompt;
		/// <summary>
		/// Defaults to 0, which matches DefaultValue(0) on MaxLength. This class does not
		/// range-check the value.
		/// </summary>
		private int _maxLength = 0;
		private bool _showChangeConfirm = true;

		#endregion // Field variables
		
		#region Constructor


		/// <summary>
		/// Creates the nested objects so that Glyphs and Hints are non-null on a new instance. The
		/// scalar fields already hold their initialiser values.
		/// </summary>
		public CommonCaption()
		{
			this._glyphs = new CaptionGlyphs();
			this._hints = new CaptionHints();
		}
  
		/// <summary>
		/// Every key must be present, since each Get call throws on a missing name.
		/// CaptionHintStyle is written as the enum, read back with GetInt32 and then cast, which
		/// relies on SerializationInfo converting the stored value to Int32. CaptionGlyphs and
		/// CaptionHints are rebuilt through GetValue, so those types must themselves be
		/// serializable.
		/// </summary>
		protected CommonCaption( SerializationInfo info, StreamingContext context )
		{
			_allowCaptionChange = info.GetBoolean( "AllowCaptionChange" );
			_captionHintStyle = ( CaptionHintContent )info.GetInt32( "CaptionHintStyle" );
			_changeConfirmText = info.GetString( "ChangeConfirmText" );
			_enterCaptionForNewEvent = info.GetBoolean( "EnterCaptionForNewEvent" );
			_glyphs = ( CaptionGlyphs )info.GetValue( "CaptionGlyphs", typeof( CaptionGlyphs ) );
			_hints = ( CaptionHints )info.GetValue( "CaptionHints", typeof( CaptionHints ) );
			_inputPrompt = info.GetString( "InputPrompt" );
			_maxLength = info.GetInt32( "MaxLength" );
			_showChangeConfirm = info.GetBoolean( "ShowChangeConfirm" );
		}
  
		#endregion
		
		#region Properties
		
		[NotifyParentProperty( true )] 
		[Description("Indicates whether the caption may be changed by right-clicking it when InPlace editing is active.")] 
		[DefaultValue( true )]
		public bool AllowCaptionChange 
		{
			get 
			{
				return _allowCaptionChange;
			}
			set 
			{
				_allowCaptionChange = value;
			}
		}

		[Category( "Behavior" )]
		[NotifyParentProperty( true )] 
		[Description("Indicates what content, if any, is to be displayed in a PlannerEvent's hint.")] 
		[DefaultValue( CaptionHintContent.Caption )]
		public CaptionHintContent CaptionHintStyle 
		{
			get 
			{
				return _captionHintStyle;
			}
			set 
			{
				_captionHintStyle = value;
			}
		}
    
		[Description("The text displayed when asking the user to confirm the change of a caption.")]
		[DefaultValue( DefaultChangeConfirmText )]
		[NotifyParentProperty( true )]
		public string ChangeConfirmText 
		{
			get {
				return _changeConfirmText;
			}
			set {
				_changeConfirmText = value;
			}
		}
		
		[Category( "Behavior" )]
		[DefaultValue( true )]
		[NotifyParentProperty( true )]
		[Description("Indicates whether a caption is to be entered for new events.")]
		public bool EnterCaptionForNewEvent 
		{
			get 
			{
				return _enterCaptionForNewEvent;
			}
			set 
			{
				_enterCaptionForNewEvent = value;
			}
		}
		
		/// <summary>
		/// Content visibility makes the designer persist the members of the existing CaptionGlyphs
		/// instead of replacing the object. InnerProperty writes it as a nested element inside the
		/// control's markup.
		/// </summary>
		[Description("The custom glyphs displayed in PlannerEvent captions.")]
		[DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		[Category("Appearance")]
		[NotifyParentProperty( true )]
		[PersistenceMode( PersistenceMode.InnerProperty )]
		public CaptionGlyphs Glyphs 
		{
			get 
			{
				return _glyphs;
			}
			set 
			{
				_glyphs = value;
			}
		}
  
		/// <summary>
		/// Persisted the same way as Glyphs. The setter accepts any instance and replaces the one
		/// the constructor created.
		/// </summary>
		[DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		[NotifyParentProperty( true )]
		[Category("Appearance")]
		[Description( "The hints displayed in PlannerEvent captions." )]
		[PersistenceMode( PersistenceMode.InnerProperty )]
		public CaptionHints Hints
		{
			get 
			{
				return _hints;
			}
			set 
			{
				_hints = value;
			}
		}
		
		[NotifyParentProperty( true )]
		[DefaultValue( DefaultInputPrompt )]
		[Description("The text displayed when asking the user to enter the caption for a new PlannerEvent.")]
		public string InputPrompt 
		{
			get 
			{
				return _inputPrompt;
			}
			set 
			{
				_inputPrompt = value;
			}
		}
		
		[Description("The maximum length of the caption text.")]
		[NotifyParentProperty( true )]
		[DefaultValue( 0 )]
		public int MaxLength 
		{
			get 
			{
				return _maxLength;
			}
			set 
			{
				_maxLength = value;
			}
		}
		
		[Category( "Behavior" )]
		[NotifyParentProperty( true )]
		[Description("Indicates whether the user is asked to confirm a caption change. Applies to InPlace editing only.")]
		[DefaultValue( true )]
		public bool ShowChangeConfirm 
		{
			get 
			{
				return _showChangeConfirm;
			}
			set 
			{
				_showChangeConfirm = value;
			}
		}

		#endregion

		#region ISerializable implementation

		/// <summary>
		/// Writes the nine keys that the protected constructor reads. The nested objects are added
		/// as values, and the formatter serializes them in turn.
		/// </summary>
		void ISerializable.GetObjectData( SerializationInfo info, StreamingContext context )
		{
			info.AddValue( "AllowCaptionChange", this._allowCaptionChange );
			info.AddValue( "CaptionHintStyle", this._captionHintStyle );
			info.AddValue( "ChangeConfirmText", this._changeConfirmText );
			info.AddValue( "EnterCaptionForNewEvent", this._enterCaptionForNewEvent );
			info.AddValue( "CaptionGlyphs", this._glyphs );
			info.AddValue( "CaptionHints", this._hints );
			info.AddValue( "InputPrompt", this._inputPrompt );
			info.AddValue( "MaxLength", this._maxLength );
			info.AddValue( "ShowChangeConfirm", this._showChangeConfirm );
		}
  
		#endregion // ISerializable implementation
	}
}
