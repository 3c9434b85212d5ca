using System;
using System.ComponentModel;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// The user of the planner. With an empty UserID no owner rules apply; otherwise events of
	/// other owners are read only unless the user is Admin, and AdminRights says what an admin
	/// may do with the events and styles that are read only.
	/// </summary>
	[TypeConverter(typeof(PlannerUserConverter))]
	[Serializable()]
	public class PlannerUser
	{
		private string _userID = "";
		private bool _admin = false;
		private PlannerAdminRights _adminRights = new PlannerAdminRights();

		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Description("The ID of the user, compared with the OwnerID of events and styles.")]
		public string UserID
		{
			get{return _userID;}
			set{_userID = value == null ? "" : value;}
		}

		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		[Description("Indicates whether the user is an administrator.")]
		public bool Admin
		{
			get{return _admin;}
			set{_admin = value;}
		}

		[NotifyParentProperty(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("What an administrator may do with read only events.")]
		public PlannerAdminRights AdminRights
		{
			get{return _adminRights;}
			set{_adminRights = value;}
		}
	}

	/// <summary>The rights of an administrator over read only events and styles.</summary>
	[TypeConverter(typeof(PlannerAdminRightsConverter))]
	[Serializable()]
	public class PlannerAdminRights
	{
		private bool _edit = true, _select = true, _delete = true, _insert = true, _moveTime = true, _movePosition = true, _size = true;

		[DefaultValue(true), NotifyParentProperty(true)] public bool Edit {get{return _edit;} set{_edit = value;}}
		[DefaultValue(true), NotifyParentProperty(true)] public bool Select {get{return _select;} set{_select = value;}}
		[DefaultValue(true), NotifyParentProperty(true)] public bool Delete {get{return _delete;} set{_delete = value;}}
		[DefaultValue(true), NotifyParentProperty(true)] public bool Insert {get{return _insert;} set{_insert = value;}}
		[DefaultValue(true), NotifyParentProperty(true)] public bool MoveTime {get{return _moveTime;} set{_moveTime = value;}}
		[DefaultValue(true), NotifyParentProperty(true)] public bool MovePosition {get{return _movePosition;} set{_movePosition = value;}}
		[DefaultValue(true), NotifyParentProperty(true)] public bool Size {get{return _size;} set{_size = value;}}
	}

	/// <summary>Base of the data store components: a plain designable component.</summary>
	public abstract class BaseComponent : Component
	{
	}
}
