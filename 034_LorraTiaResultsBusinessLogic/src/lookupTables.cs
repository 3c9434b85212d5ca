/*
 * Declares six record types, one per lookup table, that each extend RelationalMapping and describe
 * their table only through attributes. MappingClass names the table, and on each public field
 * Field names the column, SqlType gives the SQL type and declared size, and NotNull and PrimaryKey
 * mark required and key columns. Every type overrides computeAdd, computeEdit and validate with
 * empty bodies and hands its QueryParams unchanged to the base constructor, so none adds logic of
 * its own; any behaviour comes from RelationalMapping. Values read or written travel through the
 * public fields, with nullable types standing for columns that may hold no value.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
	/// <summary>
	/// Unlike the other five types, this one has an integer id column as well as a code, but
	/// PrimaryKey sits on classcode, not on classid, so a key change means moving the attribute
	/// rather than renaming a field.
	/// </summary>
	[MappingClass("lookup_class")]
	[Revision("1.0.0.0")]
	public class lookup_class : RelationalMapping
	{
		/// <summary>
		/// A size of -1 is used for every int, smallint, datetime, money and float column in these
		/// types; only varchar and text columns give a positive size.
		/// </summary>
		[Field("classid"), SqlType("int", -1), NotNull]
		public int? classid;
		/// <summary>
		/// Both NotNull and PrimaryKey, so this is the value that must be set on every row; 159 is
		/// the declared varchar size and nothing here trims or checks a longer string.
		/// </summary>
		[Field("classcode"), SqlType("varchar", 159), NotNull, PrimaryKey]
		public string classcode;
		[Field("classdescription"), SqlType("varchar", 159)]
		public string classdescription;
		/// <summary>
		/// A one-character varchar held in a plain string; since validate is empty, a longer value
		/// is not rejected by this class.
		/// </summary>
		[Field("isactive"), SqlType("varchar", 1)]
		public string isactive;
		[Field("qbi_listid"), SqlType("varchar", 36)]
		public string qbi_listid;
		[Field("addedby"), SqlType("varchar", 20)]
		public string addedby;
		/// <summary>
		/// Nullable so a column with no value maps to null instead of a default DateTime.
		/// </summary>
		[Field("addedon"), SqlType("datetime", -1)]
		public DateTime? addedon;
		[Field("updatedby"), SqlType("varchar", 20)]
		public string updatedby;
		[Field("updatedon"), SqlType("datetime", -1)]
		public DateTime? updatedon;
		[Field("banklistid"), SqlType("varchar", 36)]
		public string banklistid;
		[Field("syncaction"), SqlType("varchar", 20)]
		public string syncaction;
		/// <summary>
		/// smallint is held in int?, which fits any smallint value (-32768 to 32767), but an int
		/// above 32767 set here is outside the column's range and nothing in this class checks it.
		/// </summary>
		[Field("displaysequence"), SqlType("smallint", -1)]
		public int? displaysequence;

		/// <summary>
		/// Empty override: adding a row computes nothing here, so the audit fields such as addedby
		/// and addedon are not filled in by this class.
		/// </summary>
		public override void computeAdd()
		{
		}

		/// <summary>
		/// Empty override: editing leaves updatedby and updatedon as the caller set them.
		/// </summary>
		public override void computeEdit()
		{
		}

		/// <summary>
		/// Empty override, so the NotNull fields and varchar sizes are not checked by this class.
		/// </summary>
		public override void validate()
		{
		}

		/// <summary>
		/// Only forwards the query parameters to the base class; no field gets a default here.
		/// </summary>
		public lookup_class(QueryParams q) : base(q)
		{
		}
	}

	/// <summary>
	/// Keyed by a 35-character code, with the same audit, syncaction and displaysequence columns as
	/// the other code-keyed types.
	/// </summary>
	[MappingClass("lookup_contactassociatetypes")]
	[Revision("1.0.0.0")]
	public class lookup_contactassociatetypes : RelationalMapping
	{
		[Field("code"), SqlType("varchar", 35), NotNull, PrimaryKey]
		public string code;
		[Field("description"), SqlType("varchar", 100)]
		public string description;
		[Field("associatecategory"), SqlType("varchar", 100)]
		public string associatecategory;
		[Field("qbi_exporttoqb"), SqlType("varchar", 1)]
		public string qbi_exporttoqb;
		[Field("syncaction"), SqlType("varchar", 20)]
		public string syncaction;
		[Field("addedby"), SqlType("varchar", 20)]
		public string addedby;
		[Field("addedon"), SqlType("datetime", -1)]
		public DateTime? addedon;
		[Field("updatedby"), SqlType("varchar", 20)]
		public string updatedby;
		[Field("updatedon"), SqlType("datetime", -1)]
		public DateTime? updatedon;
		[Field("displaysequence"), SqlType("smallint", -1)]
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

		public lookup_contactassociatetypes(QueryParams q) : base(q)
		{
		}
	}

	/// <summary>
	/// The widest of the six types; besides its code and description it holds contact ids, amounts,
	/// addresses and a series of dated steps, all nullable except the code.
	/// </summary>
	[MappingClass("lookup_contactcategorycodes")]
	[Revision("1.0.0.0")]
	public class lookup_contactcategorycodes : RelationalMapping
	{
		[Field("code"), SqlType("varchar", 35), NotNull, PrimaryKey]
		public string code;
		[Field("description"), SqlType("varchar", 254)]
		public string description;
		[Field("projectcategory"), SqlType("varchar", 50)]
		public string projectcategory;
		[Field("productcode"), SqlType("varchar", 35)]
		public string productcode;
		[Field("extendexpiration"), SqlType("smallint", -1)]
		public int? extendexpiration;
		[Field("constcontcampaign"), SqlType("varchar", 200)]
		public string constcontcampaign;
		[Field("constcontstatus"), SqlType("varchar", 20)]
		public string constcontstatus;
		[Field("constcontcampdate"), SqlType("datetime", -1)]
		public DateTime? constcontcampdate;
		[Field("isprojectcode"), SqlType("varchar", 1)]
		public string isprojectcode;
		[Field("syncaction"), SqlType("varchar", 20)]
		public string syncaction;
		[Field("addedby"), SqlType("varchar", 20)]
		public string addedby;
		[Field("addedon"), SqlType("datetime", -1)]
		public DateTime? addedon;
		[Field("updatedby"), SqlType("varchar", 20)]
		public string updatedby;
		[Field("updatedon"), SqlType("datetime", -1)]
		public DateTime? updatedon;
		/// <summary>
		/// 2147483647 is int.MaxValue, the size declared for this text column.
		/// </summary>
		[Field("notes"), SqlType("text", 2147483647)]
		public string notes;
		/// <summary>
		/// Six nullable ids come in contact/associate pairs for the client, surveyor and title
		/// prefixes; no attribute here ties them to another table.
		/// </summary>
		[Field("client_contactid"), SqlType("int", -1)]
		public int? client_contactid;
		[Field("client_associateid"), SqlType("int", -1)]
		public int? client_associateid;
		[Field("surveyor_contactid"), SqlType("int", -1)]
		public int? surveyor_contactid;
		[Field("surveyor_associateid"), SqlType("int", -1)]
		public int? surveyor_associateid;
		[Field("title_contactid"), SqlType("int", -1)]
		public int? title_contactid;
		[Field("title_associateid"), SqlType("int", -1)]
		public int? title_associateid;
		[Field("numberofsites"), SqlType("int", -1)]
		public int? numberofsites;
		/// <summary>
		/// A money column is held in double?, as is clientamount below.
		/// </summary>
		[Field("subcontractamount"), SqlType("money", -1)]
		public double? subcontractamount;
		[Field("clientamount"), SqlType("money", -1)]
		public double? clientamount;
		[Field("clientawardeddate"), SqlType("datetime", -1)]
		public DateTime? clientawardeddate;
		[Field("surveyorawardeddate"), SqlType("datetime", -1)]
		public DateTime? surveyorawardeddate;
		[Field("titlecompletedate"), SqlType("datetime", -1)]
		public DateTime? titlecompletedate;
		[Field("projectcompletedate"), SqlType("datetime", -1)]
		public DateTime? projectcompletedate;
		[Field("clientinvoiceddate"), SqlType("datetime", -1)]
		public DateTime? clientinvoiceddate;
		[Field("surveyorinvreceiveddate"), SqlType("datetime", -1)]
		public DateTime? surveyorinvreceiveddate;
		/// <summary>
		/// Dates with numeric suffixes come in rounds: duesurveyor, received, reviewed, returned
		/// and clientdue each run from 1 to 5, and clientsent runs from 1 to 5 as well, with
		/// clientsent1 and clientsent2 before the first round and clientsent3 to clientsent5 each
		/// just before rounds 2 to 4.
		/// </summary>
		[Field("clientsent1"), SqlType("datetime", -1)]
		public DateTime? clientsent1;
		[Field("clientsent2"), SqlType("datetime", -1)]
		public DateTime? clientsent2;
		[Field("duesurveyor1"), SqlType("datetime", -1)]
		public DateTime? duesurveyor1;
		[Field("received1"), SqlType("datetime", -1)]
		public DateTime? received1;
		[Field("reviewed1"), SqlType("datetime", -1)]
		public DateTime? reviewed1;
		[Field("returned1"), SqlType("datetime", -1)]
		public DateTime? returned1;
		[Field("clientdue1"), SqlType("datetime", -1)]
		public DateTime? clientdue1;
		[Field("clientsent3"), SqlType("datetime", -1)]
		public DateTime? clientsent3;
		[Field("duesurveyor2"), SqlType("datetime", -1)]
		public DateTime? duesurveyor2;
		[Field("received2"), SqlType("datetime", -1)]
		public DateTime? received2;
		[Field("reviewed2"), SqlType("datetime", -1)]
		public DateTime? reviewed2;
		[Field("returned2"), SqlType("datetime", -1)]
		public DateTime? returned2;
		[Field("clientdue2"), SqlType("datetime", -1)]
		public DateTime? clientdue2;
		[Field("clientsent4"), SqlType("datetime", -1)]
		public DateTime? clientsent4;
		[Field("duesurveyor3"), SqlType("datetime", -1)]
		public DateTime? duesurveyor3;
		[Field("received3"), SqlType("datetime", -1)]
		public DateTime? received3;
		[Field("reviewed3"), SqlType("datetime", -1)]
		public DateTime? reviewed3;
		[Field("returned3"), SqlType("datetime", -1)]
		public DateTime? returned3;
		[Field("clientdue3"), SqlType("datetime", -1)]
		public DateTime? clientdue3;
		[Field("clientsent5"), SqlType("datetime", -1)]
		public DateTime? clientsent5;
		[Field("duesurveyor4"), SqlType("datetime", -1)]
		public DateTime? duesurveyor4;
		[Field("received4"), SqlType("datetime", -1)]
		public DateTime? received4;
		[Field("reviewed4"), SqlType("datetime", -1)]
		public DateTime? reviewed4;
		[Field("returned4"), SqlType("datetime", -1)]
		public DateTime? returned4;
		[Field("clientdue4"), SqlType("datetime", -1)]
		public DateTime? clientdue4;
		/// <summary>
		/// Declared between round 4 and round 5, not with the other single dates near the top.
		/// </summary>
		[Field("rejecteddate"), SqlType("datetime", -1)]
		public DateTime? rejecteddate;
		[Field("duesurveyor5"), SqlType("datetime", -1)]
		public DateTime? duesurveyor5;
		[Field("received5"), SqlType("datetime", -1)]
		public DateTime? received5;
		[Field("reviewed5"), SqlType("datetime", -1)]
		public DateTime? reviewed5;
		[Field("returned5"), SqlType("datetime", -1)]
		public DateTime? returned5;
		[Field("clientdue5"), SqlType("datetime", -1)]
		public DateTime? clientdue5;
		/// <summary>
		/// A float column held in double?; no range is enforced here, since validate is empty.
		/// </summary>
		[Field("percentcomplete"), SqlType("float", -1)]
		public double? percentcomplete;
		[Field("projecttype"), SqlType("varchar", 15)]
		public string projecttype;
		[Field("projectname"), SqlType("varchar", 254)]
		public string projectname;
		[Field("status"), SqlType("varchar", 15)]
		public string status;
		[Field("assignedto"), SqlType("varchar", 20)]
		public string assignedto;
		[Field("addressline1"), SqlType("varchar", 254)]
		public string addressline1;
		[Field("city"), SqlType("varchar", 50)]
		public string city;
		[Field("certifytoparties"), SqlType("varchar", 1)]
		public string certifytoparties;
		[Field("signedcontract"), SqlType("varchar", 1)]
		public string signedcontract;
		/// <summary>
		/// reviewedby4 and reviewedby5 are declared before reviewedby1 to reviewedby3, so field
		/// order does not follow the suffix; all five are 3-character varchars.
		/// </summary>
		[Field("reviewedby4"), SqlType("varchar", 3)]
		public string reviewedby4;
		[Field("reviewedby5"), SqlType("varchar", 3)]
		public string reviewedby5;
		/// <summary>
		/// Sizes here are 2 for state and 10 for zipcode, and as elsewhere they are only declared,
		/// not checked by this class.
		/// </summary>
		[Field("state"), SqlType("varchar", 2)]
		public string state;
		[Field("zipcode"), SqlType("varchar", 10)]
		public string zipcode;
		[Field("missingdocs"), SqlType("varchar", 254)]
		public string missingdocs;
		[Field("distributionlist"), SqlType("varchar", 1)]
		public string distributionlist;
		[Field("subcontractaddendum"), SqlType("varchar", 1)]
		public string subcontractaddendum;
		[Field("clientaddendum"), SqlType("varchar", 1)]
		public string clientaddendum;
		[Field("insurancerequired"), SqlType("varchar", 254)]
		public string insurancerequired;
		[Field("reviewedby1"), SqlType("varchar", 3)]
		public string reviewedby1;
		[Field("reviewedby2"), SqlType("varchar", 3)]
		public string reviewedby2;
		[Field("reviewedby3"), SqlType("varchar", 3)]
		public string reviewedby3;
		/// <summary>
		/// Declared last in this type, after the reviewedby fields.
		/// </summary>
		[Field("displaysequence"), SqlType("smallint", -1)]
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

		public lookup_contactcategorycodes(QueryParams q) : base(q)
		{
		}
	}

	/// <summary>
	/// The smallest type: a code, description, audit columns and displaysequence, with no
	/// syncaction column unlike the other code-keyed types.
	/// </summary>
	[MappingClass("lookup_contactrelationtype")]
	[Revision("1.0.0.0")]
	public class lookup_contactrelationtype : RelationalMapping
	{
		[Field("code"), SqlType("varchar", 35), NotNull, PrimaryKey]
		public string code;
		[Field("description"), SqlType("varchar", 100)]
		public string description;
		[Field("addedby"), SqlType("varchar", 20)]
		public string addedby;
		[Field("addedon"), SqlType("datetime", -1)]
		public DateTime? addedon;
		[Field("updatedby"), SqlType("varchar", 20)]
		public string updatedby;
		[Field("updatedon"), SqlType("datetime", -1)]
		public DateTime? updatedon;
		[Field("displaysequence"), SqlType("smallint", -1)]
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

		public lookup_contactrelationtype(QueryParams q) : base(q)
		{
		}
	}

	/// <summary>
	/// Same shape as lookup_contactassociatetypes, with sourcecategory and excludefromlist in place
	/// of associatecategory and qbi_exporttoqb.
	/// </summary>
	[MappingClass("lookup_contactsources")]
	[Revision("1.0.0.0")]
	public class lookup_contactsources : RelationalMapping
	{
		[Field("code"), SqlType("varchar", 35), NotNull, PrimaryKey]
		public string code;
		[Field("description"), SqlType("varchar", 100)]
		public string description;
		[Field("sourcecategory"), SqlType("varchar", 100)]
		public string sourcecategory;
		[Field("excludefromlist"), SqlType("varchar", 1)]
		public string excludefromlist;
		[Field("syncaction"), SqlType("varchar", 20)]
		public string syncaction;
		[Field("addedby"), SqlType("varchar", 20)]
		public string addedby;
		[Field("addedon"), SqlType("datetime", -1)]
		public DateTime? addedon;
		[Field("updatedby"), SqlType("varchar", 20)]
		public string updatedby;
		[Field("updatedon"), SqlType("datetime", -1)]
		public DateTime? updatedon;
		[Field("displaysequence"), SqlType("smallint", -1)]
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

		public lookup_contactsources(QueryParams q) : base(q)
		{
		}
	}

	/// <summary>
	/// The only code-keyed type with no displaysequence field; it has printsequence instead, also a
	/// smallint held in int?.
	/// </summary>
	[MappingClass("lookup_contacttypes")]
	[Revision("1.0.0.0")]
	public class lookup_contacttypes : RelationalMapping
	{
		[Field("code"), SqlType("varchar", 35), NotNull, PrimaryKey]
		public string code;
		[Field("description"), SqlType("varchar", 100)]
		public string description;
		[Field("contactcategory"), SqlType("varchar", 100)]
		public string contactcategory;
		[Field("printsequence"), SqlType("smallint", -1)]
		public int? printsequence;
		[Field("overwritedefaultlabels"), SqlType("varchar", 1)]
		public string overwritedefaultlabels;
		[Field("colorcode"), SqlType("int", -1)]
		public int? colorcode;
		[Field("eventid"), SqlType("int", -1)]
		public int? eventid;
		/// <summary>
		/// Twenty numbered user description columns: user01desc to user18desc are sized 15, while
		/// user19desc and user20desc are sized 20.
		/// </summary>
		[Field("user01desc"), SqlType("varchar", 15)]
		public string user01desc;
		[Field("user02desc"), SqlType("varchar", 15)]
		public string user02desc;
		[Field("user03desc"), SqlType("varchar", 15)]
		public string user03desc;
		[Field("user04desc"), SqlType("varchar", 15)]
		public string user04desc;
		[Field("user05desc"), SqlType("varchar", 15)]
		public string user05desc;
		[Field("user06desc"), SqlType("varchar", 15)]
		public string user06desc;
		[Field("user07desc"), SqlType("varchar", 15)]
		public string user07desc;
		[Field("user08desc"), SqlType("varchar", 15)]
		public string user08desc;
		[Field("user09desc"), SqlType("varchar", 15)]
		public string user09desc;
		[Field("user10desc"), SqlType("varchar", 15)]
		public string user10desc;
		[Field("user11desc"), SqlType("varchar", 15)]
		public string user11desc;
		[Field("user12desc"), SqlType("varchar", 15)]
		public string user12desc;
		[Field("user13desc"), SqlType("varchar", 15)]
		public string user13desc;
		[Field("user14desc"), SqlType("varchar", 15)]
		public string user14desc;
		[Field("user15desc"), SqlType("varchar", 15)]
		public string user15desc;
		[Field("user16desc"), SqlType("varchar", 15)]
		public string user16desc;
		[Field("user17desc"), SqlType("varchar", 15)]
		public string user17desc;
		[Field("user18desc"), SqlType("varchar", 15)]
		public string user18desc;
		[Field("user19desc"), SqlType("varchar", 20)]
		public string user19desc;
		[Field("user20desc"), SqlType("varchar", 20)]
		public string user20desc;
		/// <summary>
		/// Four numbered event description columns, each sized 20, separate from the eventid
		/// integer above.
		/// </summary>
		[Field("event01desc"), SqlType("varchar", 20)]
		public string event01desc;
		[Field("event02desc"), SqlType("varchar", 20)]
		public string event02desc;
		[Field("event03desc"), SqlType("varchar", 20)]
		public string event03desc;
		[Field("event04desc"), SqlType("varchar", 20)]
		public string event04desc;
		/// <summary>
		/// Like lookup_class, this type has a 36-character qbi_listid; it also has a one-character
		/// qbi_listtoupdate column.
		/// </summary>
		[Field("qbi_listtoupdate"), SqlType("varchar", 1)]
		public string qbi_listtoupdate;
		[Field("qbi_listid"), SqlType("varchar", 36)]
		public string qbi_listid;
		[Field("syncaction"), SqlType("varchar", 20)]
		public string syncaction;
		[Field("addedby"), SqlType("varchar", 20)]
		public string addedby;
		[Field("addedon"), SqlType("datetime", -1)]
		public DateTime? addedon;
		[Field("updatedby"), SqlType("varchar", 20)]
		public string updatedby;
		[Field("updatedon"), SqlType("datetime", -1)]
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

		/// <summary>
		/// Like the other constructors, it passes QueryParams straight to RelationalMapping and
		/// sets no field.
		/// </summary>
		public lookup_contacttypes(QueryParams q) : base(q)
		{
		}
	}
}
