/*
 * Maps rows of the lookup_menu_access_specified table to an nvarchar(60) field1 and an integer
 * groups. Neither field is marked PrimaryKey or NotNull, and the overrides are empty.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_menu_access_specified")]
	[Revision("1.0.0.0")]
	public class lookup_menu_access_specified : RelationalMapping
	{
		[Field("field1")]
		[SqlType("nvarchar", 60)]
		public string field1;

		[Field("groups")]
		[SqlType("int", -1)]
		public int? groups;

		public override void computeAdd()
		{

		}

		public override void computeEdit()
		{

		}

		public override void validate()
		{

		}

		public lookup_menu_access_specified(QueryParams q) : base(q) { }

	}
}
