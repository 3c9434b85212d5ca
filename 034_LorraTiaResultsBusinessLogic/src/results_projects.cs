/*
 * Maps one row of the results_projects table onto public fields, with attributes giving each
 * column's name, SQL type and constraints. computeAdd rejects a project code that already exists,
 * fills a missing contactid from the associate link, and stamps the added and updated fields.
 * computeEdit only restamps the updated fields. validate runs the shared contact and percent
 * checks, then recomputes the contract amount, cost total and margins from the current field
 * values. The opportunity variants follow the same pattern, but skip the duplicate-code check and
 * the margin recomputation.
 */
using System;
using System.Collections.Generic;

namespace LorraTia.Results.BusinessLogic
{
	using LorraTia.Results.Framework;

	[MappingClass("results_projects")]
	[Revision("1.0.0.0")]
	public class results_projects : RelationalMapping
	{
		/// <summary>
		/// Primary key. computeAdd refuses a code that already exists, so the code must be set
		/// before computeAdd runs.
		/// </summary>
		[Field("code")][SqlType("varchar", 85)][NotNull][PrimaryKey]
		public string code;

		/// <summary>
		/// Marked NotNull in the mapping while the C# type is nullable; nothing in this class
		/// assigns it.
		/// </summary>
		[Field("projectid")][SqlType("int", -1)][NotNull]
		public int? projectid;

		/// <summary>
		/// When null or 0 on add, filled from the associate link by TryTransferAssociateID. When
		/// positive, GenericValidate checks that it exists in Results_Contacts.
		/// </summary>
		[Field("contactid")][SqlType("int", -1)]
		public int? contactid;

		[Field("associateid")][SqlType("int", -1)]
		public int? associateid;

		[Field("assignedto")][SqlType("varchar", 20)]
		public string assignedto;

		[Field("projectname")][SqlType("varchar", 254)]
		public string projectname;

		[Field("description")][SqlType("varchar", 254)]
		public string description;

		[Field("projecttype")][SqlType("varchar", 20)]
		public string projecttype;

		[Field("projectstatus")][SqlType("varchar", 20)]
		public string projectstatus;

		[Field("projectstage")][SqlType("varchar", 20)]
		public string projectstage;

		[Field("projectsource")][SqlType("varchar", 35)]
		public string projectsource;

		[Field("projectstarted")][SqlType("datetime", -1)]
		public DateTime? projectstarted;

		/// <summary>
		/// GenericValidate requires 0 to 100 inclusive. A null value passes, because lifted
		/// comparisons with null are false.
		/// </summary>
		[Field("percentcomplete")][SqlType("float", -1)]
		public double? percentcomplete;

		[Field("projectcompleted")][SqlType("datetime", -1)]
		public DateTime? projectcompleted;

		[Field("iscomplete")][SqlType("varchar", 1)]
		public string iscomplete;

		[Field("excludefromlist")][SqlType("varchar", 1)]
		public string excludefromlist;

		[Field("salesrep")][SqlType("varchar", 20)]
		public string salesrep;

		[Field("islost")][SqlType("varchar", 1)]
		public string islost;

		[Field("iswon")][SqlType("varchar", 1)]
		public string iswon;

		[Field("isopportunity")][SqlType("varchar", 1)]
		public string isopportunity;

		[Field("contrcatapproveddate")][SqlType("datetime", -1)]
		public DateTime? contrcatapproveddate;

		[Field("contractexpecteddate")][SqlType("datetime", -1)]
		public DateTime? contractexpecteddate;

		[Field("purchaseorder")][SqlType("varchar", 30)]
		public string purchaseorder;

		/// <summary>
		/// Money columns are held as double. validate turns a null contract amount into 0 and
		/// rounds any other value to two places.
		/// </summary>
		[Field("contractamount")][SqlType("money", -1)]
		public double? contractamount;

		[Field("costmaterials")][SqlType("money", -1)]
		public double? costmaterials;

		[Field("costlabor")][SqlType("money", -1)]
		public double? costlabor;

		[Field("costother")][SqlType("money", -1)]
		public double? costother;

		/// <summary>
		/// Derived in validate, so any value set by a caller is overwritten there.
		/// </summary>
		[Field("costtotal")][SqlType("money", -1)]
		public double? costtotal;

		[Field("grossmarginamount")][SqlType("money", -1)]
		public double? grossmarginamount;

		/// <summary>
		/// Holds a fraction, not a percent: 0.25 means a quarter of the contract amount.
		/// </summary>
		[Field("grossmarginpercent")][SqlType("float", -1)]
		public double? grossmarginpercent;

		/// <summary>
		/// Stored as text but parsed with double.Parse in validate, where null counts as 0. Text
		/// that double.Parse cannot read makes validate throw a FormatException.
		/// </summary>
		[Field("costcommission")][SqlType("varchar", 50)]
		public string costcommission;

		[Field("grossmarginnetamount")][SqlType("money", -1)]
		public double? grossmarginnetamount;

		[Field("grossmarginnetpercent")][SqlType("float", -1)]
		public double? grossmarginnetpercent;

		[Field("userfield01")][SqlType("datetime", -1)]
		public DateTime? userfield01;

		[Field("userfield02")][SqlType("datetime", -1)]
		public DateTime? userfield02;

		[Field("userfield03")][SqlType("datetime", -1)]
		public DateTime? userfield03;

		[Field("userfield04")][SqlType("datetime", -1)]
		public DateTime? userfield04;

		[Field("userfield05")][SqlType("float", -1)]
		public double? userfield05;

		[Field("userfield06")][SqlType("float", -1)]
		public double? userfield06;

		[Field("userfield07")][SqlType("float", -1)]
		public double? userfield07;

		[Field("userfield08")][SqlType("datetime", -1)]
		public DateTime? userfield08;

		[Field("userfield09")][SqlType("datetime", -1)]
		public DateTime? userfield09;

		[Field("userfield10")][SqlType("datetime", -1)]
		public DateTime? userfield10;

		[Field("userfield11")][SqlType("datetime", -1)]
		public DateTime? userfield11;

		[Field("userfield12")][SqlType("datetime", -1)]
		public DateTime? userfield12;

		[Field("actualbilled")][SqlType("money", -1)]
		public double? actualbilled;

		[Field("actualunbilled")][SqlType("money", -1)]
		public double? actualunbilled;

		[Field("actualexpenses")][SqlType("money", -1)]
		public double? actualexpenses;

		[Field("actuallabor")][SqlType("money", -1)]
		public double? actuallabor;

		[Field("actualpayments")][SqlType("money", -1)]
		public double? actualpayments;

		[Field("opp_products")][SqlType("varchar", 254)]
		public string opp_products;

		[Field("opp_businesstype")][SqlType("varchar", 50)]
		public string opp_businesstype;

		[Field("opp_buyingcriteria")][SqlType("varchar", 254)]
		public string opp_buyingcriteria;

		[Field("opp_decisionmakers")][SqlType("varchar", 254)]
		public string opp_decisionmakers;

		[Field("opp_decisionprocess")][SqlType("varchar", 254)]
		public string opp_decisionprocess;

		[Field("opp_competition")][SqlType("varchar", 254)]
		public string opp_competition;

		[Field("opp_redflags")][SqlType("varchar", 254)]
		public string opp_redflags;

		[Field("opp_nextsteps")][SqlType("varchar", 254)]
		public string opp_nextsteps;

		[Field("opp_step1")][SqlType("varchar", 1)]
		public string opp_step1;

		[Field("opp_step2")][SqlType("varchar", 1)]
		public string opp_step2;

		[Field("opp_step3")][SqlType("varchar", 1)]
		public string opp_step3;

		[Field("opp_step4")][SqlType("varchar", 1)]
		public string opp_step4;

		[Field("opp_step5")][SqlType("varchar", 1)]
		public string opp_step5;

		[Field("opp_amount")][SqlType("money", -1)]
		public double? opp_amount;

		[Field("opp_cost")][SqlType("money", -1)]
		public double? opp_cost;

		[Field("opp_probability")][SqlType("float", -1)]
		public double? opp_probability;

		[Field("opp_count")][SqlType("int", -1)]
		public int? opp_count;

		[Field("opp_created")][SqlType("datetime", -1)]
		public DateTime? opp_created;

		[Field("opp_closeby")][SqlType("datetime", -1)]
		public DateTime? opp_closeby;

		[Field("opp_daystoclose")][SqlType("int", -1)]
		public int? opp_daystoclose;

		[Field("notes")][SqlType("varchar", -1)]
		public string notes;

		[Field("qbi_listid")][SqlType("varchar", 36)]
		public string qbi_listid;

		[Field("qbi_importby")][SqlType("varchar", 20)]
		public string qbi_importby;

		[Field("qbi_importon")][SqlType("datetime", -1)]
		public DateTime? qbi_importon;

		[Field("qbi_exportby")][SqlType("varchar", 20)]
		public string qbi_exportby;

		[Field("qbi_exporton")][SqlType("datetime", -1)]
		public DateTime? qbi_exporton;

		[Field("qbi_match")][SqlType("varchar", 254)]
		public string qbi_match;

		[Field("jobcostlastrun")][SqlType("datetime", -1)]
		public DateTime? jobcostlastrun;

		[Field("runjobcostsnextsynch")][SqlType("varchar", 1)]
		public string runjobcostsnextsynch;

		[Field("syncaction")][SqlType("varchar", 20)]
		public string syncaction;

		[Field("tsheetsid")][SqlType("int", -1)]
		public int? tsheetsid;

		[Field("tsheetslastexportedon")][SqlType("datetime", -1)]
		public DateTime? tsheetslastexportedon;

		[Field("tsheetslastexportedby")][SqlType("varchar", 20)]
		public string tsheetslastexportedby;

		[Field("addedby")][SqlType("varchar", 20)]
		public string addedby;

		[Field("addedon")][SqlType("datetime", -1)]
		public DateTime? addedon;

		[Field("updatedby")][SqlType("varchar", 20)]
		public string updatedby;

		[Field("updatedon")][SqlType("datetime", -1)]
		public DateTime? updatedon;

		[Field("userfield13")][SqlType("varchar", 100)]
		public string userfield13;

		[Field("userfield14")][SqlType("varchar", 100)]
		public string userfield14;

		[Field("userfield15")][SqlType("varchar", 100)]
		public string userfield15;

		/// <summary>
		/// Acts only when contactid is null or 0 and associateid is positive, looking up the
		/// contact through results_contactassociates. Any exception is swallowed, including a null
		/// result failing the int cast, and contactid is then left as it was.
		/// </summary>
		void TryTransferAssociateID()
		{
			if (contactid == null || contactid == 0)
			{
				if (associateid != null && associateid > 0)
				{
					try
					{
						contactid = (int)DatabaseHelper.ReadScalar("SELECT contactid FROM results_contactassociates where associateid = @ID", new Dictionary<string, object>{{"@ID", associateid}});
					}
					catch { }
				}
			}
		}

		void GenericValidate()
		{
			// The contact must match exactly one row in Results_Contacts. A null or non-positive
			// contactid skips the query altogether.
			if (contactid != null && contactid > 0 && 
				(int)DatabaseHelper.ReadScalar("SELECT Count(*) as [COUNT] from Results_Contacts where contactid = @ID", new Dictionary<string, object>{{"@ID", contactid}}) != 1)
				throw new ValidationException("contactid", "The supplied contact id is not valid.");
			if (percentcomplete < 0.0 || percentcomplete > 100.0)
				throw new ValidationException("percentcomplete", "The Percent complete field must be between 0 and 100.");
		}

		/// <summary>
		/// Only a count of exactly 1 is rejected, so a new code with no existing rows passes.
		/// </summary>
		public override void computeAdd()
		{
			if ((int)DatabaseHelper.ReadScalar("SELECT Count(*) as [COUNT] from Results_Projects where Code = @CODE", new Dictionary<string, object>{{"@CODE", code}}) == 1)
				throw new ValidationException("code", "A duplicate project code was specified.");
			TryTransferAssociateID();
			// The added and updated stamps come from separate DateTime.Now calls, so they can
			// differ slightly.
			addedby = user.getIdentifier();
			addedon = DateTime.Now;
			updatedby = user.getIdentifier();
			updatedon = DateTime.Now;
		}

		public override void computeEdit()
		{
			updatedby = user.getIdentifier();
			updatedon = DateTime.Now;
		}

		/// <summary>
		/// Turns a null into def, which is 0.0 unless given, so sums and differences treat missing
		/// amounts as zero.
		/// </summary>
		public double val(double? item, double def = 0.0)
		{
			if (!item.HasValue) return def;
			return item.Value;
		}

		public override void validate()
		{			
			GenericValidate();
			// Math.Round with no mode rounds halves to the even digit.
			if(contractamount == null)
				contractamount = 0.00;
			else
				contractamount = Math.Round(val(contractamount), 2);
			// The margins read costtotal as recomputed from the current material, labor and other
			// costs.
			costtotal = Math.Round(val(costmaterials) + val(costlabor) + val(costother), 2);
			// Example: contract 1000, materials 300, labor 200.004 and other 0 give costtotal
			// 500.00 and gross 500. A commission of "50" then gives a net of 450, with percents of
			// 0.5 and 0.45.
			grossmarginamount = Math.Round(val(contractamount) - val(costtotal), 2);
			grossmarginnetamount = Math.Round(val(contractamount) - val(costtotal) - double.Parse(costcommission ?? "0.0"), 2);
			// When the contract amount is 0 the percents are not recomputed, so they keep their
			// earlier values. The following line then stores a null or NaN value as 0.
			if(val(contractamount) != 0.0) 
				grossmarginpercent = Math.Round(val(grossmarginamount) / val(contractamount), 2);
			grossmarginpercent = double.IsNaN(val(grossmarginpercent)) ? 0.0 : val(grossmarginpercent);
			if(val(contractamount) != 0.0) 
				grossmarginnetpercent = Math.Round(val(grossmarginnetamount) / val(contractamount), 2);
			grossmarginnetpercent = double.IsNaN(val(grossmarginnetpercent)) ? 0.00 : val(grossmarginnetpercent);
		}

		/// <summary>
		/// Same stamping and associate transfer as computeAdd, but without the duplicate-code
		/// check.
		/// </summary>
		public void computeOppAdd()
		{
			TryTransferAssociateID();
			addedby = user.getIdentifier();
			addedon = DateTime.Now;
			updatedby = user.getIdentifier();
			updatedon = DateTime.Now;
		}

		/// <summary>
		/// Restamps only the updated fields, like computeEdit.
		/// </summary>
		public void computeOppEdit()
		{
			updatedby = user.getIdentifier();
			updatedon = DateTime.Now;
		}

		/// <summary>
		/// Runs only the shared checks, so opportunity saves leave the cost total and margins
		/// untouched.
		/// </summary>
		public void validateOpp()
		{
			GenericValidate();
		}
		
		/// <summary>
		/// Passes the query parameters straight to the RelationalMapping base constructor.
		/// </summary>
		public results_projects(QueryParams q) : base(q)
		{
		}
	}
}
