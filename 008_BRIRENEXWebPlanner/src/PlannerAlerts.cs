/*
 * Holds the planner's alert settings: each confirmation or warning has an on/off flag and the text
 * shown for it, both stored as plain get/set pairs over private fields with no validation. The
 * class is marked serializable and uses PlannerAlertsConverter as its type converter. Its
 * NotifyParentProperty attributes make the designer refresh the owning property when one of these
 * values changes. Each message default appears in three places, the field initializer, the
 * DefaultValue attribute and a private constant, and these must stay equal.
 */
using System;

using System.ComponentModel;

using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	[TypeConverter(typeof(PlannerAlertsConverter))]
	[Serializable()]
	public class PlannerAlerts
	{
		/// <summary>
		/// Each flag's initial value is repeated in the DefaultValue attribute on its property. The
		/// designer persists a property only when it differs from its DefaultValue, so the two must
		/// change together.
		/// </summary>
		private bool _confirmDelete = true;
		private string _confirmDeleteMessage = "Are you sure you want delete this event?";
		private string _confirmDeleteRecurrentMessage = "Delete this item only and not full recurrent series?";
		/// <summary>
		/// New-event confirmation and the recurrency-exception prompt start switched off. The
		/// delete confirmation and the four drop and size alerts start switched on.
		/// </summary>
		private bool _confirmNew = false;
		private string _confirmNewMessage = "Add an event at this location?";
		private bool _confirmRecurrencyException = false;
		private string _confirmRecurrencyExceptionMessage = "Create event as an exception on recurrent series?";
		private bool _showDroppedOutsidePlanner = true;
		private string _droppedOutsidePlanner = "Events may not be dropped outside the planner.";
		private bool _showSizedOutsidePlanner = true;
		private string _sizedOutsidePlanner = "Events may not be sized outside the planner.";
		private bool _showDroppedInvalidPeriod = true;
		private string _droppedInvalidPeriod = "One or more readonly timeslots are in the range of the event timespan.";
		private bool _showDroppedInvalidPosition = true;
		private string _droppedInvalidPosition = "Events may not be dropped on a read only timeslot.";

		// Strings used as default values.
		private const string DefaultConfirmDeleteMessage = "Are you sure you want delete this event?";
		/// <summary>
		/// Each text equals the matching field initializer and DefaultValue literal, for example
		/// DefaultConfirmNewMessage and _confirmNewMessage. If only one copy is edited, the
		/// designer sees the initial text as a custom value and persists it.
		/// </summary>
		private const string DefaultConfirmDeleteRecurrentMessage = "Delete this item only and not full recurrent series?";
		private const string DefaultConfirmNewMessage = "Add an event at this location?";
		private const string DefaultConfirmRecurrencyExceptionMessage = "Create event as an exception on recurrent series?";
		private const string DefaultDroppedInvalidPeriodMessage = "One or more readonly timeslots are in the range of the event timespan.";
		private const string DefaultDroppedInvalidPositionMessage = "Events may not be dropped on a read only timeslot.";
		private const string DefaultDroppedOutsidePlannerMessage = "Events may not be dropped outside the planner.";
		private const string DefaultSizedOutsidePlannerMessage = "Events may not be sized outside the planner.";

		[Category("Behavior")]
		[Description("Indicates whether a confirmation dialog is to be displayed before deleting an event.")]
		[DefaultValue(true)]
		[Bindable(true)]
		[NotifyParentProperty(true)]
		[Browsable(true)]
		public bool ConfirmDelete
		{
			// This only stores the flag. Nothing in this class ties it to ConfirmDeleteMessage, so
			// the message keeps its value while the flag is off.
			get { return _confirmDelete; }
			set { _confirmDelete = value; }
		}

		[Category("Behavior")]
		[Description("The message displayed when asking the user to confirm the deletion of an event.")]
		[DefaultValue("Are you sure you want delete this event?")]
		[Bindable(true)]
		[NotifyParentProperty(true)]
		[Browsable(true)]
		public string ConfirmDeleteMessage
		{
			// Any string, including null or empty, is stored as given.
			get { return _confirmDeleteMessage; }
			set { _confirmDeleteMessage = value; }
		}

		[Category("Behavior")]
		[Description("The message displayed when asking the user to confirm the deletion of a recurrent event.")]
		[DefaultValue("Delete this item only and not full recurrent series?")]
		[Bindable(true)]
		[NotifyParentProperty(true)]
		[Browsable(true)]
		public string ConfirmDeleteRecurrentMessage
		{
			// This text is kept apart from ConfirmDeleteMessage and is used for events in a
			// recurrent series, as its Description states.
			get { return _confirmDeleteRecurrentMessage; }
			set { _confirmDeleteRecurrentMessage = value; }
		}

		[Category("Behavior")]
		[Description("Indicates whether the user is to be prompted to add a new event when clicking on an empty planner cell.")]
		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		[Browsable(true)]
		public bool ConfirmNew
		{
			get { return _confirmNew; }
			set { _confirmNew = value; }
		}

		/// <summary>
		/// This member has no Category attribute, and neither do the drop and size members below,
		/// so the property grid lists them under Misc instead of Behavior.
		/// </summary>
		[Description("The text displayed when asking the user to confirm the creation of a new event.")]
		[DefaultValue("Add an event at this location?")]
		[NotifyParentProperty(true)]
		public string ConfirmNewMessage
		{
			get { return _confirmNewMessage; }
			set { _confirmNewMessage = value; }
		}

		[Category("Behavior")]
		[Description("Indicates whether a confirmation dialog is to be displayed before sizing/moving/deleting a recurring event.")]
		[DefaultValue(false)]
		[Bindable(true)]
		[NotifyParentProperty(true)]
		[Browsable(true)]
		public bool ConfirmRecurrencyException
		{
			get { return _confirmRecurrencyException; }
			set { _confirmRecurrencyException = value; }
		}

		[Category("Behavior")]
		[Description("The message displayed when asking the user to confirm the deletion of a recurrent event.")]
		[DefaultValue("Create event as an exception on recurrent series?")]
		[Bindable(true)]
		[NotifyParentProperty(true)]
		[Browsable(true)]
		public string ConfirmRecurrencyExceptionMessage
		{
			get { return _confirmRecurrencyExceptionMessage; }
			set { _confirmRecurrencyExceptionMessage = value; }
		}

		/// <summary>
		/// DroppedInvalidPeriod and ShowDroppedInvalidPeriod form one message/flag pair. The
		/// Position, OutsidePlanner and SizedOutsidePlanner members below pair up the same way.
		/// </summary>
		[Description("Alert message shown when an event is dropped on a read only timeslot.")]
		[DefaultValue("One or more readonly timeslots are in the range of the event timespan.")]
		[NotifyParentProperty(true)]
		public string DroppedInvalidPeriod
		{
			get { return _droppedInvalidPeriod; }
			set { _droppedInvalidPeriod = value; }
		}

		[Description("Alert message shown when an event is dropped on a read only timeslot.")]
		[DefaultValue("Events may not be dropped on a read only timeslot.")]
		[NotifyParentProperty(true)]
		public string DroppedInvalidPosition
		{
			get { return _droppedInvalidPosition; }
			set { _droppedInvalidPosition = value; }
		}

		[Description("Alert message shown when an event is dropped outside the planner.")]
		[DefaultValue("Events may not be dropped outside the planner.")]
		[NotifyParentProperty(true)]
		public string DroppedOutsidePlanner
		{
			get { return _droppedOutsidePlanner; }
			set { _droppedOutsidePlanner = value; }
		}

		[Description("Alert message shown when an event is sized outside the planner.")]
		[DefaultValue("Events may not be sized outside the planner.")]
		[NotifyParentProperty(true)]
		public string SizedOutsidePlanner
		{
			get { return _sizedOutsidePlanner; }
			set { _sizedOutsidePlanner = value; }
		}

		[Description("Indicates whether a message is to be displayed when an event is dropped on a read only timeslot.")]
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool ShowDroppedInvalidPeriod
		{
			// Turning this off leaves DroppedInvalidPeriod untouched, because each Show flag and
			// its message are stored independently.
			get { return _showDroppedInvalidPeriod; }
			set { _showDroppedInvalidPeriod = value; }
		}

		[Description("Indicates whether a message is to be displayed when an event is dropped on a read only timeslot.")]
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool ShowDroppedInvalidPosition
		{
			get { return _showDroppedInvalidPosition; }
			set { _showDroppedInvalidPosition = value; }
		}

		[Description("Indicates whether a message is to be displayed when an event is dropped outside the planner.")]
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool ShowDroppedOutsidePlanner
		{
			get { return _showDroppedOutsidePlanner; }
			set { _showDroppedOutsidePlanner = value; }
		}

		[Description("Indicates whether a message is to be displayed when an event is sized outside the planner.")]
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool ShowSizedOutsidePlanner
		{
			get { return _showSizedOutsidePlanner; }
			set { _showSizedOutsidePlanner = value; }
		}
	}
}
