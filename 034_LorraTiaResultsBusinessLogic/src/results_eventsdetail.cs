/*
 * Maps results_eventsdetail rows onto nullable fields, and MappingClass carries "process steps" as
 * a second argument beside the table name. Each row names its event through eventid and holds a
 * type, a print order, a day offset and default values for priority, description, assignee and
 * notes. The compute and validate hooks are empty, so every column arrives as the caller wrote it,
 * audit columns included.
 */
namespace LorraTia.Results.BusinessLogic {
	using System;	
	using LorraTia.Results.Framework;

	[MappingClass("results_eventsdetail", "process steps")]
	[Revision("1.0.0.0")]
	public class results_eventsdetail : RelationalMapping {
		[Field("eventsdetailid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? eventsdetailid;

		/// <summary>
		/// This has the same column name as the results_events key, but no constraint or lookup
		/// ties the two together here.
		/// </summary>
		[Field("eventid")]
		[SqlType("int", -1)]
		public int? eventid;

		[Field("eventsdetailtype")]
		[SqlType("varchar", 20)]
		public string eventsdetailtype;

		[Field("activitytype")]
		[SqlType("varchar", 20)]
		public string activitytype;

		[Field("printsequence")]
		[SqlType("int", -1)]
		public int? printsequence;

		[Field("daysfromtrigger")]
		[SqlType("int", -1)]
		public int? daysfromtrigger;

		[Field("defaultpriority")]
		[SqlType("varchar", 1)]
		public string defaultpriority;

		[Field("defaultdescription")]
		[SqlType("varchar", 254)]
		public string defaultdescription;

		[Field("defaultassignedto")]
		[SqlType("varchar", 50)]
		public string defaultassignedto;

		[Field("addedby")]
		[SqlType("varchar", 20)]
		public string addedby;

		[Field("addedon")]
		[SqlType("datetime", -1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar", 20)]
		public string updatedby;

		[Field("updatedon")]
		[SqlType("datetime", -1)]
		public DateTime? updatedon;

		[Field("defaultnotes")]
		[SqlType("varchar", -1)]
		public string defaultnotes;

		/// <summary>
		/// The SQL float column is read into double?, so null stays distinct from 0.
		/// </summary>
		[Field("percentcomplete")]
		[SqlType("float", -1)]
		public double? percentcomplete;

		[Field("syncaction")]
		[SqlType("varchar", 20)]
		public string syncaction;

		public override void computeAdd() {
        }

        public override void computeEdit() {
        }

        public override void validate() {
        }

		public results_eventsdetail(QueryParams q) : base(q) {
        }
	}
}
