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
	/// Represents a CaptionHints class that defines the hints of the control PlannerWeb.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(CaptionHintsConverter))]
	public class CaptionHints {
		/// <summary>
		/// Fields take their defaults from the constants below; const values are fixed at compile
		/// time, so declaration order does not matter.
		/// </summary>
		string _cancelEdit		= DefaultCancelHint;
		string _customEvent		= DefaultCustomHint;
		string _deleteEvent		= DefaultDeleteHint;
		string _editEvent		= DefaultEditHint;
		string _recurrentEvent	= DefaultRecurrentHint;
		string _vCalendarFileEvent	= DefaultvCalendarFileHint;
		string _updateEvent		= DefaultUpdateHint;

		/// <summary>
		/// Each constant also feeds its DefaultValue attribute; changing a literal here changes
		/// both the runtime default and what the designer treats as unchanged, so the two stay in
		/// step.
		/// </summary>
		private const string DefaultCancelHint			= "Cancel changes";
		/// <summary>
		/// Empty default means no hint text is shown for the custom button unless one is set.
		/// </summary>
		private const string DefaultCustomHint			= "";
		private const string DefaultDeleteHint			= "Delete event";
		private const string DefaultEditHint			= "Click here to edit the event";
		private const string DefaultRecurrentHint		= "Edit recurrency";
		private const string DefaultvCalendarFileHint	= "Download the vCalendar File";
		private const string DefaultUpdateHint			= "Save changes";


		/// <summary>
		/// Gets or sets the hint for the Cancel button.
		/// </summary>
		[Description("The hint displayed for the Cancel Edit button.")]
		[DefaultValue(DefaultCancelHint)]
		[NotifyParentProperty(true)]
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
		/// Gets or sets the hint for the CustomEvent button.
		/// </summary>
		[Description("The hint displayed for the Custom Event button.")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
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
		/// Gets or sets the hint for the DeleteEvent button
		/// </summary>
		[DefaultValue(DefaultDeleteHint)]
		[Description("The hint displayed for the Delete Event button.")]
		[NotifyParentProperty(true)]
		public string DeleteEvent 
		{
			get {
				return _deleteEvent;
			}
			set 
			{
				_deleteEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the hint for the EditEvent button
		/// </summary>
		[DefaultValue(DefaultEditHint)]
		[Description("The hint displayed for the Edit Event button.")]
		[NotifyParentProperty(true)]
		public string EditEvent 
		{
			get {
				return _editEvent;
			}
			set 
			{
				_editEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the hint for the vCalendarFileEvent button
		/// </summary>
		[DefaultValue(DefaultvCalendarFileHint)]
		[Description("The hint displayed for the vCalendar File button.")]
		[NotifyParentProperty(true)]
		public string vCalendarFileEvent 
		{
			get {
				return _vCalendarFileEvent;
			}
			set 
			{
				_vCalendarFileEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the hint for the RecurrentEvent button
		/// </summary>
		[DefaultValue(DefaultRecurrentHint)]
		[Description("The hint displayed for the Recurrent Event button.")]
		[NotifyParentProperty(true)]
		public string RecurrentEvent 
		{
			get {
				return _recurrentEvent;
			}
			set 
			{
				_recurrentEvent = value;
			}
		}

		/// <summary>
		/// Gets or sets the hint for the UpdateEvent button
		/// </summary>
		[DefaultValue(DefaultUpdateHint)]
		[Description("The hint displayed for the Update Event button.")]
		[NotifyParentProperty(true)]
		public string UpdateEvent 
		{
			get {
				return _updateEvent;
			}
			set 
			{
				_updateEvent = value;
			}
		}

	}
}
