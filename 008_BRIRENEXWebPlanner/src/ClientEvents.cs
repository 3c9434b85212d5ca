/*
 * Holds fourteen client-side script strings, one for each planner interaction named by its
 * properties, and each starts empty and is read and written through a plain property with designer
 * attributes. Serialization is implemented by hand through ISerializable: GetObjectData writes
 * every field under a fixed key, and the protected constructor reads each one back under the same
 * key. Those two key lists must stay in step. Adding a field means adding it to both sides, and
 * renaming a key on only one side makes GetString throw a SerializationException when data written
 * with the other key is read.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Web.UI;
using System.Web.UI.WebControls;
using Microsoft.Win32;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	[TypeConverter(typeof(ClientEventsConverter))]
	[Serializable()]
	public class ClientEvents : ISerializable
	{
		/// <summary>
		/// Every script field starts as String.Empty, which matches the DefaultValue("") on its
		/// property, so a designer treats an untouched entry as default. The setters store whatever
		/// they are given, including null.
		/// </summary>
		private string _eventCellsSelected = String.Empty;
		private string _eventCustomClick = String.Empty;
		private string _editDone = String.Empty;
		private string _eventDoubleClick = String.Empty;
		private string _eventDrag = String.Empty;
		private string _eventDrop = String.Empty;
		private string _eventResized = String.Empty;
		private string _eventDroppedInPlanner = String.Empty;
		private string _eventMouseDown = String.Empty;
		private string _eventMouseOver = String.Empty;
		private string _eventRightClick = String.Empty;
		private string _waitListEventDropped = String.Empty;
		private string _headerClick = String.Empty;
		private string _sideBarClick = String.Empty;

		/// <summary>
		/// Leaves all fourteen scripts empty through the field initialisers.
		/// </summary>
		public ClientEvents()
		{
		}

		/// <summary>
		/// The formatter calls this through ISerializable. Each key is read with GetString, so a
		/// missing key throws instead of falling back to the empty default. Each key equals its
		/// property name except for CellsSelected, which is stored as EventCellsSelected, so check
		/// the key list in GetObjectData before renaming anything.
		/// </summary>
		protected ClientEvents( SerializationInfo info, StreamingContext context )
		{
			_eventCellsSelected = info.GetString( "EventCellsSelected" );
			_eventCustomClick = info.GetString( "EventCustomClick" );
			_editDone = info.GetString( "EditDone" );
			_eventDoubleClick = info.GetString( "EventDoubleClick" );
			_eventDrag = info.GetString( "EventDrag" );
			_eventDrop = info.GetString( "EventDrop" );
			_eventResized = info.GetString( "EventResized" );
			_eventDroppedInPlanner = info.GetString( "EventDroppedInPlanner" );
			_eventMouseDown = info.GetString( "EventMouseDown" );
			_eventMouseOver = info.GetString( "EventMouseOver" );
			_eventRightClick = info.GetString( "EventRightClick" );
			_waitListEventDropped = info.GetString( "WaitListEventDropped" );
			_headerClick = info.GetString( "HeaderClick" );
			_sideBarClick = info.GetString( "SideBarClick" );
		}

		/// <summary>
		/// This is the only property whose name differs from its serialization key. Here and on
		/// every property below, NotifyParentProperty(true) makes a designer notify the owning
		/// property when this value changes.
		/// </summary>
		[NotifyParentProperty( true )]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description( "Script executed when the user selects one or more cells on the planner." )]
		[DefaultValue( "" )]
		public string CellsSelected
		{
			get
			{
				return _eventCellsSelected;
			}
			set
			{
				_eventCellsSelected = value;
			}
		}

		/// <summary>
		/// DefaultValue("") lets the designer show the property as unchanged, and offer Reset,
		/// while it holds the empty string set by the field initialiser.
		/// </summary>
		[DefaultValue( "" )]
		[NotifyParentProperty( true )] 
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )] 
		[Description("Script executed when the user clicks the Custom Event icon on the Event's Caption.")]
		public string EventCustomClick 
		{
			get 
			{
				return this._eventCustomClick;
			}
			set 
			{
				this._eventCustomClick = value;
			}
		}

		[DefaultValue( "" )]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description("Script executed when user has finished editing a PlannerEvent.")]
		[NotifyParentProperty( true )]
		public string EditDone 
		{
			get {
				return this._editDone;
			}
			set {
				this._editDone = value;
			}
		}

		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description("Script executed when a mousedown occurs on an event.")]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		public string EventMouseDown 
		{
			get 
			{
				return this._eventMouseDown;
			}
			set 
			{
				this._eventMouseDown = value;
			}
		}

		[DefaultValue( "" )]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[NotifyParentProperty( true )]
		[Description("Script executed when the user moves the mouse over a PlannerEvent.")]
		public string EventMouseOver 
		{
			get {
				return this._eventMouseOver;
			}
			set {
				this._eventMouseOver = value;
			}
		}

		[DefaultValue( "" )]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description("Script executed when a doubleclick occurs on an event.")]
		[NotifyParentProperty( true )]
		public string EventDoubleClick 
		{
			get 
			{
				return this._eventDoubleClick;
			}
			set 
			{
				this._eventDoubleClick = value;
			}
		}

		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description("Script executed when an event is being dragged.")]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		public string EventDrag 
		{
			get 
			{
				return this._eventDrag;
			}
			set 
			{
				this._eventDrag = value;
			}
		}

		[Description("Script executed when an event is dropped.")]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		public string EventDrop 
		{
			get {
				return this._eventDrop;
			}
			set {
				this._eventDrop = value;
			}
		}

		[NotifyParentProperty( true )]
		[DefaultValue( "" )]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description("Script executed when an event is resized.")]
		public string EventResized 
		{
			get 
			{
				return this._eventResized;
			}
			set 
			{
				this._eventResized = value;
			}
		}

		/// <summary>
		/// Backed by its own field and stored under its own key, EventDroppedInPlanner, separate
		/// from EventDrop, so the two scripts are saved and restored independently.
		/// </summary>
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		[Description("Script executed when an event is dropped.")]
		public string EventDroppedInPlanner 
		{
			get {
				return this._eventDroppedInPlanner;
			}
			set {
				this._eventDroppedInPlanner = value;
			}
		}

		[DefaultValue( "" )]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[NotifyParentProperty( true )]
		[Description("Script executed when a rightclick occurs on an event.")]
		public string EventRightClick 
		{
			get 
			{
				return this._eventRightClick;
			}
			set 
			{
				this._eventRightClick = value;
			}
		}

		[Description("Script executed when a WaitList event is dropped on the Planner.")]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		public string WaitListEventDropped 
		{
			get {
				return this._waitListEventDropped;
			}
			set {
				this._waitListEventDropped = value;
			}
		}

		[DefaultValue( "" )]
		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description("Script executed when a click occurs on the Planner's Header.")]
		[NotifyParentProperty( true )]
		public string HeaderClick 
		{
			get 
			{
				return this._headerClick;
			}
			set 
			{
				this._headerClick = value;
			}
		}

		[Editor( typeof( StringEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
		[Description("Script executed when a click occurs on the Planner's SideBar.")]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		public string SideBarClick 
		{
			get 
			{
				return this._sideBarClick;
			}
			set 
			{
				this._sideBarClick = value;
			}
		}

		#region ISerializable implementation

		/// <summary>
		/// Because the implementation is explicit, it is reachable only through an ISerializable
		/// reference, which is how formatters call it. It writes all fourteen fields under the same
		/// keys the protected constructor reads. The order of the AddValue calls does not matter,
		/// because values are looked up by name.
		/// </summary>
		void ISerializable.GetObjectData( SerializationInfo info, StreamingContext context )
		{
			info.AddValue( "EventCellsSelected", _eventCellsSelected );
			info.AddValue( "EventCustomClick", _eventCustomClick );
			info.AddValue( "EditDone", _editDone );
			info.AddValue( "EventDoubleClick", _eventDoubleClick );
			info.AddValue( "EventDrag", _eventDrag );
			info.AddValue( "EventDrop", _eventDrop );
			info.AddValue( "EventResized", _eventResized );
			info.AddValue( "EventDroppedInPlanner", _eventDroppedInPlanner );
			info.AddValue( "EventMouseDown", _eventMouseDown );
			info.AddValue( "EventMouseOver", _eventMouseOver );
			info.AddValue( "EventRightClick", _eventRightClick );
			info.AddValue( "WaitListEventDropped", _waitListEventDropped );
			info.AddValue( "HeaderClick", _headerClick );
			info.AddValue( "SideBarClick", _sideBarClick );
		}

		#endregion // ISerializable implementation
	}
}
