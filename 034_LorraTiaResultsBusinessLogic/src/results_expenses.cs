/*
 * Maps results_expenses rows onto nullable fields, one row per expense with its amount, payee,
 * spender, reimbursement dates and billed invoice. computeAdd and computeEdit fill the audit
 * columns from the acting user's userName, and this is the only step with any logic; validate adds
 * no checks. There is only a QueryParams constructor, so rows cannot be built from a dictionary
 * the way results_documents allows.
 */
namespace LorraTia.Results.BusinessLogic {
	using System;	
	using LorraTia.Results.Framework;

	[MappingClass("results_expenses")]
	[Revision("1.0.0.0")]
	public class results_expenses : RelationalMapping {
		[Field("expenseid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? expenseid;

		[Field("contactid")]
		[SqlType("int", -1)]
		public int? contactid;

		[Field("billedinvoiceid")]
		[SqlType("int", -1)]
		public int? billedinvoiceid;

		[Field("categorycode")]
		[SqlType("varchar", 85)]
		public string categorycode;

		[Field("expensecategory")]
		[SqlType("varchar", 20)]
		public string expensecategory;

		[Field("expensetype")]
		[SqlType("varchar", 20)]
		public string expensetype;

		[Field("expensedate")]
		[SqlType("datetime", -1)]
		public DateTime? expensedate;

		/// <summary>
		/// The money column is held in a double?, so an unset amount is null rather than zero.
		/// </summary>
		[Field("expenseamount")]
		[SqlType("money", -1)]
		public double? expenseamount;

		[Field("expensepaymenttype")]
		[SqlType("varchar", 20)]
		public string expensepaymenttype;

		[Field("expensepaymentreference")]
		[SqlType("varchar", 20)]
		public string expensepaymentreference;

		[Field("expensepaidtoid")]
		[SqlType("int", -1)]
		public int? expensepaidtoid;

		[Field("expensepaidto")]
		[SqlType("varchar", 100)]
		public string expensepaidto;

		[Field("expensedescription")]
		[SqlType("varchar", 254)]
		public string expensedescription;

		[Field("expenseby")]
		[SqlType("varchar", 20)]
		public string expenseby;

		[Field("reimbursable")]
		[SqlType("varchar", 1)]
		public string reimbursable;

		[Field("reimbursementrequesteddate")]
		[SqlType("datetime", -1)]
		public DateTime? reimbursementrequesteddate;

		[Field("reimburseddate")]
		[SqlType("datetime", -1)]
		public DateTime? reimburseddate;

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

		/// <summary>
		/// userName is read through an as-cast to ResultsUser. If user is any other type, the cast
		/// yields null and the member access throws NullReferenceException. results_documents calls
		/// getIdentifier instead, so the two tables may store different strings for the same user.
		/// </summary>
		public override void computeAdd() {
            this.addedby = (user as ResultsUser).userName;
            this.addedon = DateTime.Now;
            this.updatedby = (user as ResultsUser).userName;
            this.updatedon = DateTime.Now;
        }

        /// <summary>
        /// Only updatedby and updatedon are refreshed, so addedby and addedon keep their first
        /// values.
        /// </summary>
        public override void computeEdit() {
            this.updatedby = (user as ResultsUser).userName;
            this.updatedon = DateTime.Now;
        }

        public override void validate() {
        }

		public results_expenses(QueryParams q) : base(q) {
        }
	}
}
