/*
 * Maps rows of the lookup_datacenters table onto public fields, each tagged with its column name
 * and SQL type. The key is the integer datacenterid. No logic of its own runs here: the add, edit
 * and validate overrides are empty, and the constructor only hands its QueryParams to the base
 * class.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_datacenters")]
	[Revision("1.0.0.0")]
	public class lookup_datacenters : RelationalMapping
	{
		/// <summary>
		/// The C# type allows null, but the column is marked NotNull and PrimaryKey, so a row needs
		/// a value here before the database will store it.
		/// </summary>
		[Field("datacenterid")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? datacenterid;

		[Field("dcname")]
		[SqlType("varchar", 30)]
		public string dcname;

		[Field("dcfields")]
		[SqlType("varchar", 250)]
		public string dcfields;

		[Field("dcsortorder")]
		[SqlType("int", -1)]
		public int? dcsortorder;

		[Field("dcscreennumber")]
		[SqlType("int", -1)]
		public int? dcscreennumber;

		[Field("dcassignedtofield")]
		[SqlType("varchar", 25)]
		public string dcassignedtofield;

		[Field("dcmenutext")]
		[SqlType("varchar", 50)]
		public string dcmenutext;

		[Field("dcreportmodule")]
		[SqlType("varchar", 30)]
		public string dcreportmodule;

		[Field("dcmaintable")]
		[SqlType("varchar", 50)]
		public string dcmaintable;

		[Field("dcuniquefield")]
		[SqlType("varchar", 50)]
		public string dcuniquefield;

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

		public lookup_datacenters(QueryParams q) : base(q) { }

	}
}
