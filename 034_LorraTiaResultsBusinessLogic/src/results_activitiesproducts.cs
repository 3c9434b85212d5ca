/*
 * Maps one activity-products row through RelationalMapping. Each public field holds one nullable
 * column, and its Field and SqlType attributes give the column name, SQL type and size. The
 * constructor hands its QueryParams to the base class. All three lifecycle overrides are empty, so
 * nothing is derived, stamped or checked here: the row keeps whatever values the caller put in the
 * fields.
 */
using System;

using LorraTia.Results.Framework;
using Newtonsoft.Json;

namespace LorraTia.Results.BusinessLogic
{
    /// <summary>
    /// Ties this class to the results_activitiesproducts table, with "activity products" given as
    /// its label.
    /// </summary>
    [MappingClass("results_activitiesproducts", "activity products")]
    [Revision("1.0.0.0")]
    public class results_activitiesproducts : RelationalMapping
    {
        /// <summary>
        /// The primary key is marked NotNull but is declared int? and starts null, so a new object
        /// has no key until one is assigned.
        /// </summary>
        [Field("activitiesproductsid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? activitiesproductsid = null;

        [Field("invoiceid"), SqlType("int", -1)]
        public int? invoiceid = null;

        [Field("contactid"), SqlType("int", -1)]
        public int? contactid = null;

        [Field("activityid"), SqlType("int", -1)]
        public int? activityid = null;

        [Field("categoryid"), SqlType("int", -1)]
        public int? categoryid = null;

        [Field("classcode"), SqlType("varchar", 159)]
        public string classcode = null;

        [Field("povendorid"), SqlType("int", -1)]
        public int? povendorid = null;

        [Field("purchaseorderid"), SqlType("int", -1)]
        public int? purchaseorderid = null;

        [Field("purchaseorderdetailid"), SqlType("int", -1)]
        public int? purchaseorderdetailid = null;

        [Field("poqtyordered"), SqlType("float", -1)]
        public double? poqtyordered = null;

        [Field("poremarks"), SqlType("varchar", 255)]
        public string poremarks = null;

        [Field("productcode"), SqlType("varchar", 35)]
        public string productcode = null;

        [Field("categorycode"), SqlType("varchar", 85)]
        public string categorycode = null;

        /// <summary>
        /// The column is smallint while the field is int?, so a stored value must fit the smallint
        /// range of -32768 to 32767.
        /// </summary>
        [Field("printsequence"), SqlType("smallint", -1)]
        public int? printsequence = null;

        [Field("ordereddate"), SqlType("datetime", -1)]
        public DateTime? ordereddate = null;

        [Field("description"), SqlType("varchar", -1)]
        public string description = null;

        [Field("unitofmeasure"), SqlType("varchar", 5)]
        public string unitofmeasure = null;

        [Field("totalweight"), SqlType("float", -1)]
        public double? totalweight = null;

        [Field("qtyordered"), SqlType("float", -1)]
        public double? qtyordered = null;

        [Field("qtyshipped"), SqlType("float", -1)]
        public double? qtyshipped = null;

        [Field("qtybackordered"), SqlType("float", -1)]
        public double? qtybackordered = null;

        [Field("discountrate"), SqlType("float", -1)]
        public double? discountrate = null;

        /// <summary>
        /// The money columns (unitprice, costatpos, totalprice, taxamount) are held in memory as
        /// double?, which is binary floating point rather than decimal.
        /// </summary>
        [Field("unitprice"), SqlType("money", -1)]
        public double? unitprice = null;

        [Field("costatpos"), SqlType("money", -1)]
        public double? costatpos = null;

        [Field("totalprice"), SqlType("money", -1)]
        public double? totalprice = null;

        [Field("taxable"), SqlType("varchar", 1)]
        public string taxable = null;

        [Field("vatcode"), SqlType("varchar", 100)]
        public string vatcode = null;

        [Field("taxamount"), SqlType("money", -1)]
        public double? taxamount = null;

        [Field("salesrep"), SqlType("varchar", 20)]
        public string salesrep = null;

        [Field("remarks"), SqlType("varchar", 254)]
        public string remarks = null;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction = null;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby = null;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon = null;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby = null;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon = null;

        /// <summary>
        /// Empty, unlike the associates mapping, so addedby, addedon, updatedby and updatedon get
        /// values only if the caller sets them.
        /// </summary>
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        /// <summary>
        /// No checks run, so a row with every column null passes at this level.
        /// </summary>
        public override void validate()
        {
        }

        /// <summary>
        /// Sets no field, so every column starts null until it is loaded or assigned.
        /// </summary>
        public results_activitiesproducts(QueryParams q):base(q)
        {
        }

    }
}
