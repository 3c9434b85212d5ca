/*
 * Maps one report definition row in results_reports, keyed by reportid. A row holds module,
 * number, name, title, description, layout, sort and filter text, single-character flags, and
 * added/updated audit columns. Only a QueryParams constructor is declared, and the fields are
 * stored as set.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_reports")]
    [Revision("1.0.0.0")]
    public class results_reports : RelationalMapping
    {
        [Field("reportid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? reportid;

        [Field("reportmodule"), SqlType("varchar", 20)]
        public string reportmodule;

        /// <summary>
        /// reportnumber is held as text of at most six characters rather than as a number, so
        /// leading zeros and letters are kept.
        /// </summary>
        [Field("reportnumber"), SqlType("varchar", 6)]
        public string reportnumber;

        [Field("reportname"), SqlType("varchar", 254)]
        public string reportname;

        [Field("reporttitle"), SqlType("varchar", 254)]
        public string reporttitle;

        [Field("reportdescription"), SqlType("varchar", 254)]
        public string reportdescription;

        [Field("reportlayout"), SqlType("varchar", 254)]
        public string reportlayout;

        [Field("reportsort"), SqlType("varchar", 254)]
        public string reportsort;

        [Field("reportfilter"), SqlType("varchar", 254)]
        public string reportfilter;

        /// <summary>
        /// These four flags are one-character varchar columns; the mapping does not constrain which
        /// character is stored.
        /// </summary>
        [Field("showgroupingtree"), SqlType("varchar", 1)]
        public string showgroupingtree;

        [Field("includesubreport"), SqlType("varchar", 1)]
        public string includesubreport;

        [Field("classification"), SqlType("varchar", 1)]
        public string classification;

        [Field("hidereportfromlist"), SqlType("varchar", 1)]
        public string hidereportfromlist;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;

        /// <summary>
        /// The audit columns use the same widths as in the quote mappings: 20-character user
        /// identifiers and datetime stamps.
        /// </summary>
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

        public results_reports(QueryParams q) : base(q) { }
    }
}
