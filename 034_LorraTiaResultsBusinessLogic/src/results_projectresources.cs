/*
 * Maps one row of results_projectresources, keyed by the integer projectresourcesid, onto tagged
 * public fields, with the same audit stamping as results_products: computeAdd sets both the added
 * and updated name and time from the current ResultsUser, computeEdit sets only the updated pair,
 * and validate checks nothing.
 */
using System;
using System.Data.SqlClient;
using LorraTia.Results.Framework;


namespace LorraTia.Results.BusinessLogic
{
/// <summary>
/// Summary description for results_projectresources.
/// </summary>
[MappingClass("results_projectresources")]
[Revision("1.0.0.0")]
public class results_projectresources : RelationalMapping
{
#region Specification define the fields
	/// <summary>
	/// Declared as int?, so in code the key can be null until assigned, even though the column is
	/// marked NotNull.
	/// </summary>
	[Field("projectresourcesid")][SqlType("int")][NotNull][PrimaryKey]
	public int? projectresourcesid;

	[Field("categorycode")][SqlType("varchar",85)]
	public string categorycode;

	[Field("assignedto")][SqlType("varchar",20)]
	public string assignedto;

	[Field("productcode")][SqlType("varchar",35)]
	public string productcode;

	[Field("qbi_wagetype")][SqlType("varchar",31)]
	public string qbi_wagetype;

	[Field("activitytype")][SqlType("varchar",50)]
	public string activitytype;

	/// <summary>
	/// startdate and enddate are separate nullable columns, and nothing here requires enddate to
	/// fall after startdate.
	/// </summary>
	[Field("startdate")][SqlType("datetime")]
	public DateTime? startdate;

	[Field("enddate")][SqlType("datetime")]
	public DateTime? enddate;

	[Field("remarks")][SqlType("varchar",254)]
	public string remarks;

	[Field("addedby")][SqlType("varchar",20)]
	public string addedby;

	[Field("addedon")][SqlType("datetime")]
	public DateTime? addedon;

	[Field("updatedby")][SqlType("varchar",20)]
	public string updatedby;

	[Field("updatedon")][SqlType("datetime")]
	public DateTime? updatedon;

	[Field("syncaction")][SqlType("varchar",20)]
	public string syncaction;

#endregion


	public override void computeAdd() 
	{
		// Throws NullReferenceException if user is not a ResultsUser, because the as cast then
		// gives null.
		addedby =  ( user as ResultsUser ).userName;
		addedon = DateTime.Now;
		updatedby = ( user as ResultsUser ).userName;
		updatedon = DateTime.Now;
	}

	public override void computeEdit()
	{
		// Only updatedby and updatedon change on edit, and the added stamps stay as loaded.
		updatedby = ( user as ResultsUser ).userName;
		updatedon = DateTime.Now;
	}

	public override void validate()
	{
	}

	public results_projectresources( QueryParams q ) : base( q )
	{
	}

}
}
