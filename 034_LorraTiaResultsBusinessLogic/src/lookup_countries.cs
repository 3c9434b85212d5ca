/*
 * Maps rows of the lookup_countries table onto public fields. Each field carries attributes that
 * give its column name, SQL type and length. The key, code, is a NotNull primary key of up to 35
 * characters. The add, edit and validate overrides are empty, so a row gets no derived values or
 * checks from this class, and the constructor only passes its QueryParams to RelationalMapping.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_countries")]
	[Revision("1.0.0.0")]
	public class lookup_countries : RelationalMapping
	{
		[Field("code")]
		[SqlType("varchar", 35)]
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

		public lookup_countries(QueryParams q) : base(q) { }

	}
}
