/*
 * Maps rows of the lookup_graphcombos table onto public fields under an integer id key. Each row
 * holds a title, a sort order, and text settings for a series, an x axis, a y axis and a
 * calculation, each up to 254 characters. The computeAdd, computeEdit and validate overrides are
 * empty, and the constructor only passes QueryParams to the base class.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("lookup_graphcombos")]
	[Revision("1.0.0.0")]
	public class lookup_graphcombos : RelationalMapping
	{
		[Field("id")]
		[SqlType("int", -1)]
		[NotNull]
		[PrimaryKey]
		public int? id;

		/// <summary>
		/// Stored as varchar(50) text, unlike the integer datacenterid key in lookup_datacenters;
		/// nothing in this class ties the two together.
		/// </summary>
		[Field("datacenter")]
		[SqlType("varchar", 50)]
		public string datacenter;

		[Field("seriesname")]
		[SqlType("varchar", 254)]
		public string seriesname;

		[Field("seriesfield")]
		[SqlType("varchar", 254)]
		public string seriesfield;

		[Field("xaxisname")]
		[SqlType("varchar", 254)]
		public string xaxisname;

		[Field("xaxisfield")]
		[SqlType("varchar", 254)]
		public string xaxisfield;

		[Field("yaxisname")]
		[SqlType("varchar", 254)]
		public string yaxisname;

		[Field("yaxisfield")]
		[SqlType("varchar", 254)]
		public string yaxisfield;

		[Field("calculation")]
		[SqlType("varchar", 254)]
		public string calculation;

		[Field("title")]
		[SqlType("varchar", 254)]
		public string title;

		[Field("sortorder")]
		[SqlType("int", -1)]
		public int? sortorder;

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

		public lookup_graphcombos(QueryParams q) : base(q) { }

	}
}
