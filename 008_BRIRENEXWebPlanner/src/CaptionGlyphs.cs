using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Design;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Text;

using BRIRENEX.WebPlanner;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner {
	/// <summary>
	/// Represents a CaptionGlyphs class that defines the glyphs of the control PlannerWeb.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(CaptionGlyphsConverter))]
	public class CaptionGlyphs {
    	/// <summary>
    	/// Empty strings match the DefaultValue("") attributes below, so the designer leaves
    	/// unchanged glyphs out of the markup; an empty value means no image URL has been set.
    	/// </summary>
    	string _cancelEdit = String.Empty;
    	string _customEvent = String.Empty;
    	string _deleteEvent = String.Empty;
    	string _editEvent = String.Empty;
    	string _recurrentEvent = String.Empty;
    	string _vCalendarEvent = String.Empty;
    	string _updateEvent = String.Empty;
    	string _crossingStart = String.Empty;
    	string _crossingEnd = String.Empty;
    	string _flaggedEvent = String.Empty;

    	/// <summary>
		/// Gets or sets the file for the Cancel button
		/// </summary>
		[Description("Glyph for Cancel Edit button.")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string CancelEdit 
		{
			get 
			{
				return _cancelEdit;
			}
			set 
			{
				_cancelEdit = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the CrossingEnd symbol
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Crossing End button.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string CrossingEnd 
		{
			get 
			{
				return _crossingEnd;
			}
			set 
			{
				_crossingEnd = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the CrossingStart symbol
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Crossing Start button.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string CrossingStart 
		{
			get 
			{
				return _crossingStart;
			}
			set 
			{
				_crossingStart = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the CustomEvent button
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Custom Event button.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string CustomEvent 
		{
			get 
			{
				return _customEvent;
			}
			set 
			{
				_customEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the DeleteEvent button
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Delete Event button.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string DeleteEvent 
		{
			get 
			{
				return _deleteEvent;
			}
			set 
			{
				_deleteEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the EditEvent button
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Edit Event button if EditType is Popup or Custom.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string EditEvent 
		{
			get 
			{
				return _editEvent;
			}
			set 
			{
				_editEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the vCalendarFileEvent button
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for vCalendar File button if ShowvCalendarFile is true.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string vCalendarEvent 
		{
			get 
			{
				return _vCalendarEvent;
			}
			set 
			{
				_vCalendarEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the RecurrentEvent button
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Recurrent Event button.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string RecurrentEvent 
		{
			get 
			{
				return _recurrentEvent;
			}
			set 
			{
				_recurrentEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the UpdateEvent button
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Update Event button.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string UpdateEvent 
		{
			get 
			{
				return _updateEvent;
			}
			set 
			{
				_updateEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the file for the FlaggedEvent symbol
		/// </summary>
		[DefaultValue("")]
		[Description("Glyph for Flagged Event symbol if the Event is flagged.")]
		[NotifyParentProperty(true)]
		[Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string FlaggedEvent 
		{
			get 
			{
				return _flaggedEvent;
			}
			set 
			{
				_flaggedEvent = value;
			}
		}
 	}
}
