/*
 * Maps rows of the lookup_formtypes table onto attribute-tagged public fields, keyed by a NotNull
 * code of up to 20 characters. The computeAdd, computeEdit and validate overrides are empty, so
 * the class adds no derived values or checks. The constructor only forwards its QueryParams to
 * RelationalMapping.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_formtypes")]
	[Revision("1.0.0.0")]
	public class lookup_formtypes : RelationalMapping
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

		[Field("updatedby")]
		[SqlType("varchar", 20)]
		public string updatedby;

		[Field("updatedon")]
		[SqlType("datetime", -1)]
		public DateTime? updatedon;

		[Field("syncaction")]
		[SqlType("varchar", 20)]
		public string syncaction;

		public override void computeAdd()
		{

		}

		public override void computeEdit()
		{

		}

		public override void validate()
		{

		}

		public lookup_formtypes(QueryParams q) : base(q) { }

	}
}
