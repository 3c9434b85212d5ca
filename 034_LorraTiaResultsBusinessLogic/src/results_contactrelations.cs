/*
 * Maps rows of the results_contactrelations table onto public nullable fields, with attributes
 * giving each column name, SQL type and length. When a row is added or edited, it stamps who made
 * the change and when.
 */
using System;
using LorraTia.Results.Framework;
namespace LorraTia.Results.BusinessLogic {
	[MappingClass("results_contactrelations", "contact relations")]
	[Revision("1.0.0.0")]
	public class results_contactrelations :RelationalMapping {
		#region Mapped fields ==========================================

		/// <summary>
		/// The only field marked NotNull and PrimaryKey, though it is declared as a nullable int
		/// like the other int columns.
		/// </summary>
		[Field("relationid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public Nullable<int> relationid;

		[Field("contactid")]
		[SqlType("int", -1)]
		public Nullable<int> contactid;

		[Field("associateid")]
		[SqlType("int", -1)]
		public Nullable<int> associateid;

		[Field("relationwith")]
		[SqlType("int", -1)]
		public Nullable<int> relationwith;

		[Field("relationwithassociate")]
		[SqlType("int", -1)]
		public Nullable<int> relationwithassociate;

		[Field("relationtype")]
		[SqlType("varchar", 35)]
		public string relationtype;

		[Field("relationtypereverse")]
		[SqlType("varchar", 35)]
		public string relationtypereverse;

		[Field("effectivedate")]
		[SqlType("datetime", -1)]
		public Nullable<System.DateTime> effectivedate;

		[Field("expirationdate")]
		[SqlType("datetime", -1)]
		public Nullable<System.DateTime> expirationdate;

		[Field("remarks")]
		[SqlType("varchar", 254)]
		public string remarks;

		[Field("addedby")]
		[SqlType("varchar", 20)]
		public string addedby;

		[Field("addedon")]
		[SqlType("datetime", -1)]
		public Nullable<System.DateTime> addedon;

		[Field("updatedby")]
		[SqlType("varchar", 20)]
		public string updatedby;

		[Field("updatedon")]
		[SqlType("datetime", -1)]
		public Nullable<System.DateTime> updatedon;

		[Field("syncaction")]
		[SqlType("varchar", 20)]
		public string syncaction;

		/// <summary>
		/// Holds up to 85 characters, the widest of the short text columns; remarks allows 254.
		/// </summary>
		[Field("categorycode")]
		[SqlType("varchar" , 85)]
		public string categorycode;

		#endregion

		#region Compute ================================================

		/// <summary>
		/// Added and updated stamps share one user identifier, but DateTime.Now is read twice, so
		/// addedon and updatedon can differ slightly.
		/// </summary>
		public override void computeAdd() {
			addedby = user.getIdentifier();
			addedon = DateTime.Now;
			updatedby = user.getIdentifier();
			updatedon = DateTime.Now;
		}

		/// <summary>
		/// Only the updated pair changes, so addedby and addedon keep their first values.
		/// </summary>
		public override void computeEdit() {
			updatedby = user.getIdentifier();
			updatedon = DateTime.Now;
		}

		#endregion

		#region Validate ===============================================

		/// <summary>
		/// Empty, so no field is checked here, not even relationid.
		/// </summary>
		public override void validate() {
		}

		#endregion

		public results_contactrelations(QueryParams q) : base(q) { }
	}
}
