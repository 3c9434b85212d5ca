/*
 * Maps one row of the results_products table onto public fields. Each field is tagged with its
 * column name, its SQL type and, for most text columns, a maximum length. A record is built from a
 * QueryParams handed straight to the RelationalMapping base. The overrides fill the four audit
 * columns: computeAdd stamps both the added and updated pairs, and computeEdit stamps only the
 * updated pair, each with the current ResultsUser's name and the local time. validate imposes no
 * rules, so field values are not checked in this class.
 */
using System;
using System.Data.SqlClient;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
/// <summary>
/// Summary description for results_products.
/// </summary>
[MappingClass( "results_products" )]
[Revision( "1.0.0.0" )]
public class results_products : RelationalMapping
{
#region Specification define the fields

	/// <summary>
	/// productcode is the only column marked NotNull and PrimaryKey, and its 35-character limit
	/// matches the productcode column of results_projectresources.
	/// </summary>
	[Field( "productcode" )][SqlType( "varchar", 35 )][NotNull][PrimaryKey] public string productcode;
	/// <summary>
	/// Columns without NotNull use nullable value types such as int?, double? and DateTime?, so a
	/// missing value is held as null rather than as zero or DateTime.MinValue.
	/// </summary>
	[Field( "contactid" )][SqlType( "int" )] public int? contactid;
	[Field( "supplierid" )][SqlType( "int" )] public int? supplierid;
	[Field( "categorycode" )][SqlType( "varchar", 85 )] public string categorycode;
	[Field( "productdescription" )][SqlType( "varchar" )] public string productdescription;
	[Field( "productinformation" )][SqlType( "varchar", 254 )] public string productinformation;
	[Field( "productcategory" )][SqlType( "varchar", 20 )] public string productcategory;
	[Field( "productlocation" )][SqlType( "varchar", 31 )] public string productlocation;
	[Field( "unitofmeasure" )][SqlType( "varchar", 5 )] public string unitofmeasure;
	[Field( "weight" )][SqlType( "float" )] public double? weight;
	[Field( "cost" )][SqlType( "money" )] public double? cost;
	[Field( "price" )][SqlType( "money" )] public double? price;
	[Field( "taxable" )][SqlType( "varchar", 1 )] public string taxable;
	[Field( "vatcode" )][SqlType( "varchar", 100 )] public string vatcode;
	[Field( "service" )][SqlType( "varchar", 1 )] public string service;
	[Field( "trackqtyonhand" )][SqlType( "varchar", 1 )] public string trackqtyonhand;
	[Field( "qtyonhand" )][SqlType( "float" )] public double? qtyonhand;
	[Field( "qtyunbilled" )][SqlType( "float" )] public double? qtyunbilled;
	[Field( "soldqtytodate" )][SqlType( "float" )] public double? soldqtytodate;
	[Field( "soldlastdate" )][SqlType( "datetime" )] public DateTime? soldlastdate;
	[Field( "reorderlevel" )][SqlType( "float" )] public double? reorderlevel;
	[Field( "reorderamount" )][SqlType( "float" )] public double? reorderamount;
	[Field( "lastorderdate" )][SqlType( "datetime" )] public DateTime? lastorderdate;
	[Field( "lastorderreference" )][SqlType( "varchar", 20 )] public string lastorderreference;
	[Field( "lastreceiveddate" )][SqlType( "datetime" )] public DateTime? lastreceiveddate;
	[Field( "lastreceivedreference" )][SqlType( "varchar", 20 )] public string lastreceivedreference;
	[Field( "discontinued" )][SqlType( "varchar", 1 )] public string discontinued;
	[Field( "commissionrate" )][SqlType( "float" )] public double? commissionrate;
	[Field( "recurringbilling" )][SqlType( "varchar", 1 )] public string recurringbilling;
	[Field( "notcommissionable" )][SqlType( "varchar", 1 )] public string notcommissionable;
	[Field( "notes" )][SqlType( "varchar" )] public string notes;
	[Field( "qbi_listid" )][SqlType( "varchar", 36 )] public string qbi_listid;
	[Field( "qbi_importby" )][SqlType( "varchar", 20 )] public string qbi_importby;
	[Field( "qbi_importon" )][SqlType( "datetime" )] public DateTime? qbi_importon;
	[Field( "qbi_exportby" )][SqlType( "varchar", 20 )] public string qbi_exportby;
	[Field( "qbi_exporton" )][SqlType( "datetime" )] public DateTime? qbi_exporton;
	[Field( "qbi_match" )][SqlType( "varchar", 254 )] public string qbi_match;
	[Field( "qbproductcode" )][SqlType( "varchar", 254 )] public string qbproductcode;
	[Field( "qbproducttype" )][SqlType( "varchar", 50 )] public string qbproducttype;
	[Field( "qbtrackcost" )][SqlType( "varchar", 1 )] public string qbtrackcost;
	[Field( "syncaction" )][SqlType( "varchar", 20 )] public string syncaction;
	[Field( "tsheetsid" )][SqlType( "int" )] public int? tsheetsid;
	[Field( "tsheetslastexportedon" )][SqlType( "datetime" )] public DateTime? tsheetslastexportedon;
	[Field( "tsheetslastexportedby" )][SqlType( "varchar", 20 )] public string tsheetslastexportedby;
	[Field( "addedby" )][SqlType( "varchar", 20 )] public string addedby;
	[Field( "addedon" )][SqlType( "datetime" )] public DateTime? addedon;
	[Field( "updatedby" )][SqlType( "varchar", 20 )] public string updatedby;
	[Field( "updatedon" )][SqlType( "datetime" )] public DateTime? updatedon;

#endregion

	public override void computeAdd() 
	{
		// The as cast yields null when user is not a ResultsUser, and reading userName then throws
		// NullReferenceException, so a ResultsUser must be set before this runs.
		addedby =  ( user as ResultsUser ).userName;
		// DateTime.Now is local time and is read separately for addedon and updatedon, so the two
		// stamps of a new record can differ slightly.
		addedon = DateTime.Now;
		updatedby = ( user as ResultsUser ).userName;
		updatedon = DateTime.Now;
	}

	/// <summary>
	/// Only the updated pair is refreshed, and addedby and addedon keep whatever values the record
	/// already holds.
	/// </summary>
	public override void computeEdit()
	{
		updatedby = ( user as ResultsUser ).userName;
		updatedon = DateTime.Now;
	}

	/// <summary>
	/// Empty, so no field is checked here, not even the NotNull productcode or the declared varchar
	/// lengths.
	/// </summary>
	public override void validate()
	{
	}

	/// <summary>
	/// Does nothing beyond passing q to the RelationalMapping base.
	/// </summary>
	public results_products( QueryParams q ) : base( q )
	{
	}
}
}
