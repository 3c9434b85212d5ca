/*
 * Maps rows of the lookup_mailingcodes table onto attribute-tagged public fields. The key is a
 * NotNull code of up to 20 characters, and each row carries a description, audit columns and a
 * smallint display sequence. The add, edit and validate overrides are empty, and the constructor
 * only hands its QueryParams to RelationalMapping.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_mailingcodes")]
	[Revision("1.0.0.0")]
	public class lookup_mailingcodes : RelationalMapping
	{
		[Field("code")]
		[SqlType("varchar", 20)]
		[NotNull]
		[PrimaryKey]
		public string code;

		[Field("description")]
		[SqlType("varchar", 100)]
		public string description;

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

		public lookup_mailingcodes(QueryParams q) : base(q) { }

	}
}
