/*
 * Maps rows of the lookup_invoiceterms table onto attribute-tagged public fields, keyed by a
 * NotNull code of up to 20 characters. Each row also holds a day count, a 36-character
 * qbi_qbtypelistid, and audit and sequence columns. The add, edit and validate overrides have
 * empty bodies.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_invoiceterms")]
	[Revision("1.0.0.0")]
	public class lookup_invoiceterms : RelationalMapping
	{
		[Field("code")]
		[SqlType("varchar", 20)]
		[NotNull]
		[PrimaryKey]
		public string code;

		[Field("description")]
		[SqlType("varchar", 100)]
		public string description;

		/// <summary>
		/// Kept in a smallint column, so the number of days must lie within -32768 to 32767; this
		/// class does nothing to keep it non-negative.
		/// </summary>
		[Field("days")]
		[SqlType("smallint", -1)]
		public int? days;

		[Field("qbi_qbtypelistid")]
		[SqlType("varchar", 36)]
		public string qbi_qbtypelistid;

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

		[Field("displaysequence")]
		[SqlType("smallint", -1)]
		public int? displaysequence;

		public override void computeAdd()
		{

		}

		public override void computeEdit()
		{

		}

		public override void validate()
		{

		}

		public lookup_invoiceterms(QueryParams q) : base(q) { }

	}
}
