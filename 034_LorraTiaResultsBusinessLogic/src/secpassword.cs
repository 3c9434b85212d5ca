/*
 * Maps the secpassword table's three varchar columns to nullable string fields; none is marked
 * NotNull or PrimaryKey, and the add, edit and validate overrides run no code.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("secpassword")]
	[Revision("1.0.0.0")]
	public class secpassword : RelationalMapping
	{
		[Field("field1")]
		[SqlType("varchar", 60)]
		public string field1 = null;

		[Field("field2")]
		[SqlType("varchar", 20)]
		public string field2 = null;

		[Field("field3")]
		[SqlType("varchar", 60)]
		public string field3 = null;

		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

    public secpassword(QueryParams q) : base(q)
		{
		}
	}
}
