/*
 * Binds each row of the product lookup table to public fields whose attributes give the column
 * name, SQL type and length. The row carries a 35-character key, a description, a smallint print
 * sequence, several one-character show flags and audit columns. The add, edit and validate
 * overrides are empty, so no value is derived or checked here. The constructor only passes its
 * QueryParams to the base class.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	/// <summary>
	/// Maps the lookup_fenmedor_products table. It orders rows by printsequence instead of
	/// displaysequence.
	/// </summary>
	[MappingClass("lookup_fenmedor_products")]
	[Revision("1.0.0.0")]
	public class lookup_fenmedor_products : RelationalMapping
	{
		[Field("code")]
		[SqlType("varchar", 35)]
		[NotNull]
		[PrimaryKey]
		public string code;

		[Field("description")]
		[SqlType("varchar", 100)]
		public string description;

		/// <summary>
		/// The C# int? is wider than the smallint column, so a sequence value must stay between
		/// -32768 and 32767 to be stored.
		/// </summary>
		[Field("printsequence")]
		[SqlType("smallint", -1)]
		public int? printsequence;

		/// <summary>
		/// This field and the other show fields below are each a single character wide
		/// (varchar(1)); this class neither restricts nor reads their values.
		/// </summary>
		[Field("showusers")]
		[SqlType("varchar", 1)]
		public string showusers;

		[Field("showbillingfrequency")]
		[SqlType("varchar", 1)]
		public string showbillingfrequency;

		[Field("showclientcreditcard")]
		[SqlType("varchar", 1)]
		public string showclientcreditcard;

		[Field("showirpcreditcard")]
		[SqlType("varchar", 1)]
		public string showirpcreditcard;

		[Field("shownet45terms")]
		[SqlType("varchar", 1)]
		public string shownet45terms;

		[Field("shownet89termstoclient")]
		[SqlType("varchar", 1)]
		public string shownet89termstoclient;

		[Field("shownet89termstoirp")]
		[SqlType("varchar", 1)]
		public string shownet89termstoirp;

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

		public override void computeAdd()
		{

		}

		public override void computeEdit()
		{

		}

		public override void validate()
		{

		}

		public lookup_fenmedor_products(QueryParams q) : base(q) { }

	}
}
