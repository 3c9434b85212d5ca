/*
 * Holds the appearance, button texts and field labels of the popup edit window, with a range check
 * on opacity and custom ISerializable code. The font has no field of its own: an internal Style
 * instance supplies the FontInfo that Font returns, and FontSerializer writes and rebuilds that
 * font under the name Font. GetObjectData writes every setting. The protected constructor reads
 * seven entries unconditionally and the other three only when they are present.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.Serialization;
using System.Web.UI.WebControls;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	[TypeConverter(typeof(PopupEditConverter))]
	[Serializable()]
	public class PopupEdit : ISerializable
	{
		private string _backgroundImage = string.Empty;
		private Color _foreColor = Color.Black;
		private string _NotesLabel		= "Notes: ";
		private int _opacity = 100;
		private Color _popupBackColor	= Color.White;
		private Color _popupBorderColor	= Color.Black;
		/// <summary>
		/// This class reads only the Font of this Style.
		/// </summary>
		private Style _style = new Style();
		private string _SubjectLabel	= "Subject: ";
		private string _acceptText		= "OK";
		private string _cancelText		= "Cancel";

		// Strings used as default values.
		private const string DefaultNotesLabel = "Notes: ";
		private const string DefaultSubjectLabel = "Subject: ";
		private const string DefaultAcceptText = "OK";
		private const string DefaultCancelText = "Cancel";

		public PopupEdit(){}

		/// <summary>
		/// Only the keys written by GetObjectData are read here. Opacity and the button texts keep
		/// their field initializer values when their keys are absent.
		/// </summary>
		protected PopupEdit(SerializationInfo info, StreamingContext context)
		{
			_backgroundImage = info.GetString("BackgroundImage");
			_foreColor = ColorSerializer.Deserialize(info, "ForeColor");
			_NotesLabel = info.GetString("NotesLabel");
			_popupBackColor = ColorSerializer.Deserialize(info, "PopupBackColor");
			_popupBorderColor = ColorSerializer.Deserialize(info, "PopupBorderColor");
			_style = new Style();
			FontSerializer.Deserialize(info, _style, "Font");
			_SubjectLabel = info.GetString("SubjectLabel");
			// Walking the entries lets absent keys be skipped, whereas calling GetInt32 or
			// GetString for a missing name would throw SerializationException.
			foreach (SerializationEntry entry in info)
			{
				if (entry.Name == "Opacity")
					_opacity = info.GetInt32("Opacity");
				else if (entry.Name == "AcceptText")
					_acceptText = info.GetString("AcceptText");
				else if (entry.Name == "CancelText")
					_cancelText = info.GetString("CancelText");
			}
		}

		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("BackgroundImage", _backgroundImage);
			info.AddValue("ForeColor", _foreColor.Name);
			info.AddValue("NotesLabel", _NotesLabel);
			info.AddValue("PopupBackColor", _popupBackColor.Name);
			info.AddValue("PopupBorderColor", _popupBorderColor.Name);
			FontSerializer.Serialize(info, _style, "Font");
			info.AddValue("SubjectLabel", _SubjectLabel);
			// Every value is always written, so streams made here contain each key the constructor
			// looks for.
			info.AddValue("Opacity", _opacity);
			info.AddValue("AcceptText", _acceptText);
			info.AddValue("CancelText", _cancelText);
		}

		[Description("The text used for the accept button.")]
		[DefaultValue("OK")]
		[NotifyParentProperty(true)]
		public string AcceptText
		{
			get{return _acceptText;}
			set{_acceptText = value;}
		}
		[DefaultValue("Cancel")]
		[Description("The text used for the Cancel button.")]
		[NotifyParentProperty(true)]
		public string CancelText
		{
			get{return _cancelText;}
			set{_cancelText = value;}
		}
		[DefaultValue(typeof(Color), "White")]
		[Description("The background color of the popup window.")]
		[NotifyParentProperty(true)]
		public Color BackColor
		{
			// BackColor and BorderColor are backed by _popupBackColor and _popupBorderColor, which
			// are written to the stream as PopupBackColor and PopupBorderColor.
			get{return _popupBackColor;}
			set{_popupBackColor = value;}
		}
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[Description("The background image to be displayed in the popup window.")]
		[DefaultValue("")]
		[Category("Appearance")]
		[Browsable(true)]
		public string BackgroundImage
		{
			get{return _backgroundImage;}
			set{_backgroundImage = value;}
		}
		[DefaultValue(typeof(Color), "Black")]
		[Description("The border color of the popup window.")]
		[NotifyParentProperty(true)]
		public Color BorderColor
		{
			get{return _popupBorderColor;}
			set{_popupBorderColor = value;}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("The font used in the popup window.")]
		[DefaultValue(null)]
		[NotifyParentProperty(true)]
		public FontInfo Font
		{
			// There is no setter, so callers change the font by editing the returned FontInfo.
			// DesignerSerializationVisibility.Content makes the designer persist its
			// sub-properties rather than the object.
			get{return _style.Font;}
		}

		[DefaultValue(typeof(Color), "Black")]
		[Description("The text color of the popup window.")]
		[NotifyParentProperty(true)]
		public Color ForeColor
		{
			get{return _foreColor;}
			set{_foreColor = value;}
		}

		[Description("The label displayed prior to the Notes textbox.")]
		[DefaultValue(DefaultNotesLabel)]
		[NotifyParentProperty(true)]
		public string NotesLabel
		{
			get{return _NotesLabel;}
			set{_NotesLabel = value;}
		}

		[Description("The opacity of the PopupEdit window.")]
		[DefaultValue(100)]
		[NotifyParentProperty(true)]
		public int Opacity
		{
			get{return _opacity;}
			set
			{
				// Both ends are inclusive: 0 and 100 are stored, while -1 or 101 throw
				// ArgumentOutOfRangeException and keep the old value.
				if (value >= 0 && value <= 100)
					_opacity = value;
				else
					throw new ArgumentOutOfRangeException("Opacity must be >= 0 and <= 100");
			}
		}

		[Description("The label displayed prior to the Subject textbox.")]
		[DefaultValue(DefaultSubjectLabel)]
		[NotifyParentProperty(true)]
		public string SubjectLabel
		{
			get{return _SubjectLabel;}
			set{_SubjectLabel = value;}
		}
	}
}
