/*
 * Maps results_homepages rows onto nullable fields; each row holds search, sequence, assignee and
 * calculation settings plus a stored SQL statement. The hooks are empty, and the class has only a
 * QueryParams constructor.
 */
namespace LorraTia.Results.BusinessLogic {
	using System;	
	using LorraTia.Results.Framework;

	[MappingClass("results_homepages")]
	[Revision("1.0.0.0")]
	public class results_homepages : RelationalMapping {
		/// <summary>
		/// Unlike the other mappings, no field here carries PrimaryKey or NotNull, so this class
		/// declares no key column.
		/// </summary>
		[Field("homepageid")]
		[SqlType("int", -1)]
		public int? homepageid;

		[Field("hpdatacenterid")]
		[SqlType("int", -1)]
		public int? hpdatacenterid;

		[Field("hpnamedsearchid")]
		[SqlType("int", -1)]
		public int? hpnamedsearchid;

		[Field("hpsearchdescr")]
		[SqlType("varchar", 70)]
		public string hpsearchdescr;

		[Field("hpsequence")]
		[SqlType("int", -1)]
		public int? hpsequence;

		[Field("hpassignedto")]
		[SqlType("varchar", 30)]
		public string hpassignedto;

		[Field("hpshowcount")]
		[SqlType("varchar", 1)]
		public string hpshowcount;

		[Field("hpcalcdescr")]
		[SqlType("varchar", 70)]
		public string hpcalcdescr;

		[Field("hpcalctype")]
		[SqlType("varchar", 20)]
		public string hpcalctype;

		[Field("hpcalcfield")]
		[SqlType("varchar", 25)]
		public string hpcalcfield;

		[Field("hplimittoassigned")]
		[SqlType("varchar", 1)]
		public string hplimittoassigned;

		/// <summary>
		/// The audit user columns here are 45 characters wide, against 20 in the other tables.
		/// </summary>
		[Field("addedby")]
		[SqlType("varchar", 45)]
		public string addedby;

		[Field("addedon")]
		[SqlType("datetime", -1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar", 45)]
		public string updatedby;

		[Field("updatedon")]
		[SqlType("datetime", -1)]
		public DateTime? updatedon;

		/// <summary>
		/// The statement is stored only as text, and nothing in this class runs or checks it.
		/// </summary>
		[Field("sqlstatement")]
		[SqlType("varchar", -1)]
		public string sqlstatement;

		[Field("syncaction")]
		[SqlType("varchar", 20)]
		public string syncaction;

		public override void computeAdd() {
        }

        public override void computeEdit() {
        }

        public override void validate() {
        }

		public results_homepages(QueryParams q) : base(q) {
        }
	}
}
