/*
 * Maps one secnodes table row to an object whose public fields are bound to columns through Field
 * and SqlType attributes. NotNull and PrimaryKey mark the required and key columns. The add, edit
 * and validate overrides are empty, so the class adds no rules of its own beyond what the
 * RelationalMapping base does with the QueryParams it is built from.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("secnodes")]
	[Revision("1.0.0.0")]
	public class secnodes : RelationalMapping
	{
		/// <summary>
		/// field6 is the one field marked PrimaryKey in this class; it holds a smallint column in a
		/// nullable int, and -1 is the SqlType length wherever the type takes none.
		/// </summary>
		[Field("field6")]
		[SqlType("smallint", -1)]
		[NotNull]
		[PrimaryKey]
		public int? field6 = null;

		[Field("field7")]
		[SqlType("smallint", -1)]
		public int? field7 = null;

		[Field("field1")]
		[SqlType("varchar", 60)]
		[NotNull]
		public string field1 = null;

		[Field("field2")]
		[SqlType("varchar", 60)]
		[NotNull]
		public string field2 = null;

		[Field("field3")]
		[SqlType("varchar", 80)]
		[NotNull]
		public string field3 = null;

		[Field("field4")]
		[SqlType("varchar", 255)]
		[NotNull]
		public string field4 = null;

		[Field("field5")]
		[SqlType("varchar", 60)]
		[NotNull]
		public string field5 = null;

		[Field("field8")]
		[SqlType("smallint", -1)]
		public int? field8 = null;

		[Field("field9")]
		[SqlType("smallint", -1)]
		public int? field9 = null;

		[Field("field10")]
		[SqlType("smallint", -1)]
		public int? field10 = null;

		[Field("showinmenu")]
		[SqlType("varchar", 1)]
		public string showinmenu = null;

		[Field("showinnavbar")]
		[SqlType("varchar", 1)]
		public string showinnavbar = null;

		[Field("navbarimage")]
		[SqlType("varchar", 50)]
		public string navbarimage = null;

		[Field("navbardesc")]
		[SqlType("varchar", 50)]
		public string navbardesc = null;

		[Field("menunumber")]
		[SqlType("smallint", -1)]
		public int? menunumber = null;

		[Field("menuname")]
		[SqlType("varchar", 50)]
		public string menuname = null;

		[Field("menuhelpid")]
		[SqlType("int", -1)]
		public int? menuhelpid = null;

		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

    public secnodes(QueryParams q) : base(q)
		{
		}
	}
}
