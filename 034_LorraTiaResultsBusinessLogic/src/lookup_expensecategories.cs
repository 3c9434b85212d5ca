/*
 * Maps rows of the lookup_expensecategories table onto public fields tagged with column names and
 * SQL types. The key is a NotNull code of up to 20 characters. The add, edit and validate
 * overrides are empty, and the constructor only passes its QueryParams to the base class.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_expensecategories")]
	[Revision("1.0.0.0")]
	public class lookup_expensecategories : RelationalMapping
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

		/// <summary>
		/// Held as int? although the column is smallint, so only values from -32768 to 32767 fit in
		/// the column.
		/// </summary>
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

		public lookup_expensecategories(QueryParams q) : base(q) { }

	}
}
