/*
 * Binds rows of the version year lookup to public fields, each carrying its column name and SQL
 * type. Alongside the key and description it holds a smallint print sequence and audit columns.
 * The add, edit and validate overrides are empty, and the constructor only hands QueryParams to
 * the base class.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	/// <summary>
	/// Maps the lookup_fenmedor_versionyear table. The key is a text code of up to 35 characters, not a
	/// numeric year.
	/// </summary>
	[MappingClass("lookup_fenmedor_versionyear")]
	[Revision("1.0.0.0")]
	public class lookup_fenmedor_versionyear : RelationalMapping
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
		/// Stored in a smallint column, so although the field is int?, only values from -32768 to
		/// 32767 fit.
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

		public lookup_fenmedor_versionyear(QueryParams q) : base(q) { }

	}
}
