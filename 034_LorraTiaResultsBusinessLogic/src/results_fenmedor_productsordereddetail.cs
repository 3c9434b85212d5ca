/*
 * Maps each line of a product order onto nullable fields, holding licence number and status,
 * product, validation and payroll keys, midnumber and midlocation, a user count and remarks. Its
 * hooks are empty, so no audit stamping or checks run, and the class can be built only from
 * QueryParams.
 */
namespace LorraTia.Results.BusinessLogic {
	using System;	
	using LorraTia.Results.Framework;

	/// <summary>
	/// Maps results_fenmedor_productsordereddetail, the licence lines of an order.
	/// </summary>
	[MappingClass("results_fenmedor_productsordereddetail")]
	[Revision("1.0.0.0")]
	public class results_fenmedor_productsordereddetail : RelationalMapping {
		/// <summary>
		/// The key is int? even though it is NotNull, so it can be null in memory until it is
		/// assigned.
		/// </summary>
		[Field("productsordereddetailid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? productsordereddetailid;

		/// <summary>
		/// Parent order in results_fenmedor_productsordered.
		/// </summary>
		[Field("productsorderedid")]
		[SqlType("int", -1)]
		public int? productsorderedid;

		[Field("contactid")]
		[SqlType("int", -1)]
		public int? contactid;

		[Field("licensenumber")]
		[SqlType("varchar", 35)]
		public string licensenumber;

		/// <summary>
		/// This is free text of up to 20 characters, and no list of allowed statuses is enforced
		/// here.
		/// </summary>
		[Field("licensestatus")]
		[SqlType("varchar", 20)]
		public string licensestatus;

		[Field("productkey")]
		[SqlType("varchar", 35)]
		public string productkey;

		[Field("validationkey")]
		[SqlType("varchar", 20)]
		public string validationkey;

		[Field("midnumber")]
		[SqlType("varchar", 35)]
		public string midnumber;

		[Field("midlocation")]
		[SqlType("varchar", 255)]
		public string midlocation;

		[Field("payrollkey")]
		[SqlType("varchar", 35)]
		public string payrollkey;

		/// <summary>
		/// A user count is kept on each line as well as on the parent order, and nothing here keeps
		/// the two counts in step.
		/// </summary>
		[Field("users")]
		[SqlType("smallint", -1)]
		public int? users;

		[Field("ein")]
		[SqlType("varchar", 20)]
		public string ein;

		[Field("remarks")]
		[SqlType("varchar", 255)]
		public string remarks;

		[Field("updatedby")]
		[SqlType("varchar", 20)]
		public string updatedby;

		[Field("updatedon")]
		[SqlType("datetime", -1)]
		public DateTime? updatedon;

		[Field("addedby")]
		[SqlType("varchar", 20)]
		public string addedby;

		[Field("addedon")]
		[SqlType("datetime", -1)]
		public DateTime? addedon;

		/// <summary>
		/// checksum and commited match the widths and spelling used in results_fenmedor_productsordered.
		/// </summary>
		[Field("checksum")]
		[SqlType("varchar", 200)]
		public string checksum;

		[Field("commited")]
		[SqlType("bit", -1)]
		public bool? commited;

		/// <summary>
		/// This hook is empty, so addedby, addedon, updatedby and updatedon are left as the caller
		/// set them.
		/// </summary>
		public override void computeAdd() {
        }

        public override void computeEdit() {
        }

        public override void validate() {
        }

		/// <summary>
		/// Unlike the parent order class, this class has no dictionary constructor.
		/// </summary>
		public results_fenmedor_productsordereddetail(QueryParams q) : base(q) {
        }
	}
}
