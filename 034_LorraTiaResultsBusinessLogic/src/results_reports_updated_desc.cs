/*
 * Maps rows of results_reports_updated_desc, which carries the report columns of results_reports
 * but keys them by a separate id rather than by reportid. Every text column is varchar(255), and
 * there is no syncaction or hidereportfromlist field.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_reports_updated_desc")]
    [Revision("1.0.0.0")]
    public class results_reports_updated_desc : RelationalMapping
    {
        [Field("id"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? id;

        /// <summary>
        /// reportid is stored as float and read as double?, unlike the int reportid in
        /// results_reports. A value such as 12.0 must be converted before it is compared with that
        /// key.
        /// </summary>
        [Field("reportid"), SqlType("float", -1)]
        public double? reportid;

        [Field("reportmodule"), SqlType("varchar", 255)]
        public string reportmodule;

        [Field("reportnumber"), SqlType("varchar", 255)]
        public string reportnumber;

        [Field("reportdescription"), SqlType("varchar", 255)]
        public string reportdescription;

        [Field("reportname"), SqlType("varchar", 255)]
        public string reportname;

        [Field("reportsort"), SqlType("varchar", 255)]
        public string reportsort;

        [Field("reportfilter"), SqlType("varchar", 255)]
        public string reportfilter;

        [Field("reportlayout"), SqlType("varchar", 255)]
        public string reportlayout;

        [Field("showgroupingtree"), SqlType("varchar", 255)]
        public string showgroupingtree;

        [Field("includesubreport"), SqlType("varchar", 255)]
        public string includesubreport;

        [Field("classification"), SqlType("varchar", 255)]
        public string classification;

        /// <summary>
        /// addedby and updatedby allow 255 characters here, against 20 for the same columns in
        /// results_reports.
        /// </summary>
        [Field("addedby"), SqlType("varchar", 255)]
        public string addedby;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 255)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;

        /// <summary>
        /// reporttitle is declared after the audit fields, so the field order here does not follow
        /// results_reports.
        /// </summary>
        [Field("reporttitle"), SqlType("varchar", 255)]
        public string reporttitle;

        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public results_reports_updated_desc(QueryParams q) : base(q) { }
    }
}
