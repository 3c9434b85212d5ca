/*
 * Binds rows of the product type lookup to attribute-tagged public fields, with a smallint print
 * sequence and audit columns alongside the key and description. Its computeAdd, computeEdit and
 * validate overrides do nothing, and the constructor only forwards QueryParams to
 * RelationalMapping.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	/// <summary>
	/// Maps the lookup_fenmedor_producttypes table, keyed by a code of up to 35 characters.
	/// </summary>
	[MappingClass("lookup_fenmedor_producttypes")]
	[Revision("1.0.0.0")]
	public class lookup_fenmedor_producttypes : RelationalMapping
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
		/// A nullable int maps onto a smallint column here, so values outside -32768 to 32767 will
		/// not fit in the column.
		/// </summary>
		[Field("printsequence")]
		[SqlType("smallint", -1)]
		public int? printsequence;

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

		public lookup_fenmedor_producttypes(QueryParams q) : base(q) { }

	}
}
