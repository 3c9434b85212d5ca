/*
 * Maps results_events rows, each a named event with a description and a display order, onto
 * nullable fields that RelationalMapping fills from QueryParams. None of its hooks does any work,
 * so the audit columns keep whatever the caller sets.
 */
namespace LorraTia.Results.BusinessLogic {
	using System;	
	using LorraTia.Results.Framework;

	[MappingClass("results_events")]
	[Revision("1.0.0.0")]
	public class results_events : RelationalMapping {
		[Field("eventid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? eventid;

		[Field("eventname")]
		[SqlType("varchar", 100)]
		public string eventname;

		[Field("eventdescription")]
		[SqlType("varchar", 254)]
		public string eventdescription;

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

		[Field("notes")]
		[SqlType("varchar", -1)]
		public string notes;

		[Field("syncaction")]
		[SqlType("varchar", 20)]
		public string syncaction;

		[Field("displaysequence")]
		[SqlType("smallint", -1)]
		public int? displaysequence;

		/// <summary>
		/// Unlike results_documents, nothing is stamped here, so addedby and addedon stay null
		/// unless the caller sets them.
		/// </summary>
		public override void computeAdd() {
        }

        public override void computeEdit() {
        }

        public override void validate() {
        }

		public results_events(QueryParams q) : base(q) {
        }
	}
}
