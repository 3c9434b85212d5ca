/*
 * Maps rows of the lookup_documenttypes table, keyed by a NotNull code of up to 20 characters,
 * onto attribute-tagged public fields. The computeAdd, computeEdit and validate overrides have
 * empty bodies, so nothing is derived or checked on add or edit. The constructor only forwards its
 * QueryParams to RelationalMapping.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_documenttypes")]
	[Revision("1.0.0.0")]
	public class lookup_documenttypes : RelationalMapping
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

		/// <summary>
		/// Holds at most one character, since the column is varchar(1); nothing in this class
		/// limits which character is stored.
		/// </summary>
		[Field("includeinclientportal")]
		[SqlType("varchar", 1)]
		public string includeinclientportal;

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

		public lookup_documenttypes(QueryParams q) : base(q) { }

	}
}
