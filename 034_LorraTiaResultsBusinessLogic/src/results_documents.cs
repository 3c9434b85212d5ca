/*
 * Maps each row of the results_documents table onto public fields, one per column, each tagged
 * with its column name and SQL type for RelationalMapping to read. A document row can point at a
 * contact, associate, activity, quote, invoice, sales order, purchase order, payment or product
 * order through nullable id fields, and any of these may stay null. computeAdd and computeEdit
 * keep the audit columns current from the acting user, and validate adds no checks. Instances are
 * built from either QueryParams or a string-keyed dictionary, and both are handed straight to the
 * base constructor.
 */
namespace LorraTia.Results.BusinessLogic {
	using System;	
	using LorraTia.Results.Framework;
	using System.Collections.Generic;

	[MappingClass("results_documents")]
	[Revision("1.0.0.0")]
	public class results_documents : RelationalMapping {
		[Field("documentid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? documentid;

		[Field("checksum")]
		[SqlType("varchar", 128)]
		[NotNull]
		public string checksum;

		[Field("contactid")]
		[SqlType("int", -1)]
		public int? contactid;

		[Field("associateid")]
		[SqlType("int", -1)]
		public int? associateid;

		[Field("activityid")]
		[SqlType("int", -1)]
		public int? activityid;

		[Field("quoteid")]
		[SqlType("int", -1)]
		public int? quoteid;

		[Field("invoiceid")]
		[SqlType("int", -1)]
		public int? invoiceid;

		[Field("salesorderid")]
		[SqlType("int", -1)]
		public int? salesorderid;

		[Field("purchaseorderid")]
		[SqlType("int", -1)]
		public int? purchaseorderid;

		[Field("paymentid")]
		[SqlType("int", -1)]
		public int? paymentid;

		[Field("productcode")]
		[SqlType("varchar", 35)]
		public string productcode;

		[Field("categorycode")]
		[SqlType("varchar", 85)]
		public string categorycode;

		[Field("documenttype")]
		[SqlType("varchar", 20)]
		public string documenttype;

		[Field("documentdate")]
		[SqlType("datetime", -1)]
		public DateTime? documentdate;

		[Field("description")]
		[SqlType("varchar", 254)]
		public string description;

		[Field("location")]
		[SqlType("varchar", 254)]
		public string location;

		[Field("locationtype")]
		[SqlType("varchar", 1)]
		public string locationtype;

		[Field("owner")]
		[SqlType("varchar", 20)]
		public string owner;

		[Field("private")]
		[SqlType("varchar", 1)]
		public string _private;

		[Field("ismailmergedoc")]
		[SqlType("varchar", 1)]
		public string ismailmergedoc;

		[Field("datacenterid")]
		[SqlType("smallint", -1)]
		public int? datacenterid;

		[Field("notes")]
		[SqlType("varchar", -1)]
		public string notes;

		[Field("syncaction")]
		[SqlType("varchar", 20)]
		public string syncaction;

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

		[Field("internalnotes")]
		[SqlType("varchar", -1)]
		public string internalnotes;

		[Field("ipid")]
		[SqlType("int", -1)]
		public int? ipid;

		[Field("productsorderedid")]
		[SqlType("int", -1)]
		public int? productsorderedid;

		[Field("activitiyid")]
		[SqlType("int", -1)]
		public int? activitiyid;

		/// <summary>
		/// Creator and last editor both get the same user identifier. DateTime.Now is read twice,
		/// so addedon and updatedon can differ by a few ticks, and both hold local time, not UTC.
		/// </summary>
		public override void computeAdd() {
            this.addedby = user.getIdentifier();
            this.addedon = DateTime.Now;
            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;
        }

        /// <summary>
        /// Only the updated pair changes, so addedby and addedon keep the values first stored.
        /// </summary>
        public override void computeEdit() {
            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;
        }

        public override void validate() {
        }

		public results_documents(QueryParams q) : base(q) {
        }
		
		public results_documents(Dictionary<string, object> q) : base(q) {
        }
	}
}
