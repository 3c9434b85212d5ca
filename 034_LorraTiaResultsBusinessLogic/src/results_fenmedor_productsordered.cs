/*
 * Holds one row of results_fenmedor_productsordered as nullable public fields, which
 * RelationalMapping maps by the column names in the Field attributes. A row records the contact,
 * product and version strings, a user count, sale and renewal dates, price, one-letter term and
 * card flags, sales rep and ship date. The compute and validate hooks do nothing, so the audit
 * columns and the commited flag keep whatever the caller assigns. Instances come from either
 * QueryParams or a string-keyed dictionary, and both are passed to the base constructor as they
 * are.
 */
namespace LorraTia.Results.BusinessLogic {
	using System;	
	using LorraTia.Results.Framework;
	using System.Collections.Generic;

	/// <summary>
	/// Maps results_fenmedor_productsordered, one row per product order; rows in
	/// results_fenmedor_productsordereddetail refer back through productsorderedid.
	/// </summary>
	[MappingClass("results_fenmedor_productsordered")]
	[Revision("1.0.0.0")]
	public class results_fenmedor_productsordered : RelationalMapping {
		[Field("productsorderedid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? productsorderedid;

		[Field("endusercan")]
		[SqlType("varchar", 100)]
		public string endusercan;

		[Field("contactid")]
		[SqlType("int", -1)]
		public int? contactid;

		[Field("originalordernumber")]
		[SqlType("varchar", 25)]
		public string originalordernumber;

		[Field("irpproduct")]
		[SqlType("varchar", 35)]
		public string irpproduct;

		[Field("irpproducttype")]
		[SqlType("varchar", 35)]
		public string irpproducttype;

		[Field("irpversionyear")]
		[SqlType("varchar", 35)]
		public string irpversionyear;

		/// <summary>
		/// The smallint column is widened to int?, and null means that no count is stored.
		/// </summary>
		[Field("users")]
		[SqlType("smallint", -1)]
		public int? users;

		[Field("datesold")]
		[SqlType("datetime", -1)]
		public DateTime? datesold;

		[Field("billingfrequency")]
		[SqlType("varchar", 20)]
		public string billingfrequency;

		[Field("renewaldate")]
		[SqlType("datetime", -1)]
		public DateTime? renewaldate;

		[Field("promotype")]
		[SqlType("varchar", 100)]
		public string promotype;

		[Field("salesprice")]
		[SqlType("money", -1)]
		public double? salesprice;

		/// <summary>
		/// This and the following net-terms fields are one-character varchar columns held as
		/// strings, and the code enforces no set of allowed letters.
		/// </summary>
		[Field("clientcreditcard")]
		[SqlType("varchar", 1)]
		public string clientcreditcard;

		[Field("irpcreditcard")]
		[SqlType("varchar", 1)]
		public string irpcreditcard;

		[Field("net45terms")]
		[SqlType("varchar", 1)]
		public string net45terms;

		[Field("net89termstoclient")]
		[SqlType("varchar", 1)]
		public string net89termstoclient;

		[Field("net89termstoirp")]
		[SqlType("varchar", 1)]
		public string net89termstoirp;

		[Field("salesrep")]
		[SqlType("varchar", 20)]
		public string salesrep;

		[Field("purchaseorder")]
		[SqlType("varchar", 35)]
		public string purchaseorder;

		[Field("shipdate")]
		[SqlType("datetime", -1)]
		public DateTime? shipdate;

		[Field("remarks")]
		[SqlType("varchar", 254)]
		public string remarks;

		[Field("notes")]
		[SqlType("varchar", -1)]
		public string notes;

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

		[Field("categorycode")]
		[SqlType("varchar", 85)]
		public string categorycode;

		/// <summary>
		/// Unlike in results_documents, checksum here is 200 characters wide and may be null.
		/// </summary>
		[Field("checksum")]
		[SqlType("varchar", 200)]
		public string checksum;

		/// <summary>
		/// The bit column maps to bool?, giving three states: true, false, and null when unset.
		/// </summary>
		[Field("commited")]
		[SqlType("bit", -1)]
		public bool? commited;

		public override void computeAdd() {
        }

        public override void computeEdit() {
        }

        public override void validate() {
        }

		public results_fenmedor_productsordered(QueryParams q) : base(q) {
        }
		
		/// <summary>
		/// This constructor lets a caller build the row from a string-keyed dictionary instead of
		/// QueryParams, as results_documents also allows.
		/// </summary>
		public results_fenmedor_productsordered(Dictionary<string, object> q) : base(q) {
        }
	}
}
