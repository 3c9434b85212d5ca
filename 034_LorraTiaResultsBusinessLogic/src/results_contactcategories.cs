/*
 * Maps one contact-group row: a category code alongside contact, associate and billed-invoice ids,
 * with optional effective and expiration dates. Only columns are declared. The add, edit and
 * validate hooks are empty, and the constructor passes its QueryParams to the base class, so audit
 * columns and dates hold only what the caller sets.
 */
using System;

using LorraTia.Results.Framework;
using Newtonsoft.Json;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_contactcategories", "contact groups")]
    [Revision("1.0.0.0")]
    public class results_contactcategories:RelationalMapping
    {
        [Field("categoryid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? categoryid = null;
        [Field("categorycode"), SqlType("varchar", 35)]
        public string categorycode = null;
        [Field("contactid"), SqlType("int", -1)]
        public int? contactid = null;
        [Field("associateid"), SqlType("int", -1)]
        public int? associateid = null;
        [Field("billedinvoiceid"), SqlType("int", -1)]
        public int? billedinvoiceid = null;
        [Field("effectivedate"), SqlType("datetime", -1)]
        public DateTime? effectivedate = null;
        /// <summary>
        /// Nothing here compares this with effectivedate, so an expiration before the effective
        /// date is accepted.
        /// </summary>
        [Field("expirationdate"), SqlType("datetime", -1)]
        public DateTime? expirationdate = null;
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

        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public results_contactcategories(QueryParams q):base(q)
        {
        }

    }
}
