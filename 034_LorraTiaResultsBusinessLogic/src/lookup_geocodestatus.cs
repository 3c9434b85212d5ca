/*
 * Maps rows of the lookup_geocodestatus table, keyed by the integer geocodestatusid, to a
 * description field. The add, edit and validate overrides are empty.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_geocodestatus")]
	[Revision("1.0.0.0")]
	public class lookup_geocodestatus : RelationalMapping
	{
		[Field("geocodestatusid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? geocodestatusid;

		[Field("description")]
		[SqlType("varchar", 100)]
		public string description;

		public override void computeAdd()
		{

		}

		public override void computeEdit()
		{

		}

		public override void validate()
		{

		}

		public lookup_geocodestatus(QueryParams q) : base(q) { }

	}
}
