/*
 * Maps rows of the lookup_leasebuyout table onto public fields tagged with column names and SQL
 * types. The key is a NotNull code of up to 20 characters. The computeAdd, computeEdit and
 * validate overrides are empty, so nothing is derived or checked, and the constructor only
 * forwards QueryParams.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_leasebuyout")]
	[Revision("1.0.0.0")]
	public class lookup_leasebuyout : RelationalMapping
	{
		[Field("code")]
		[SqlType("varchar", 20)]
		[NotNull]
		[PrimaryKey]
		public string code;

		[Field("description")]
		[SqlType("varchar", 100)]
		public string description;

		[Field("addedby")]
		[SqlType("varchar", 20)]
		public string addedby;

		[Field("addedon")]
		[SqlType("datetime", -1)]
		public DateTime? addedon;

		[Field("syncaction")]
		[SqlType("varchar", 20)]
		public string syncaction;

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

		public lookup_leasebuyout(QueryParams q) : base(q) { }

	}
}
