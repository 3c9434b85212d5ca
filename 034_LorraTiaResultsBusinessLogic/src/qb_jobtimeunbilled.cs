/*
 * One class maps each qb_jobtimeunbilled row onto nullable public fields, pairing several
 * 36-character list ids with longer full-name columns. Each field declares its column name and
 * SqlType through attributes, and the key field is marked NotNull and PrimaryKey. Its computeAdd,
 * computeEdit and validate overrides do nothing, and its single constructor forwards QueryParams
 * to RelationalMapping.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    #region qb_jobtimeunbilled
    [MappingClass("qb_jobtimeunbilled"), Revision("1.0.0.0")]
    public class qb_jobtimeunbilled : RelationalMapping
    {
        #region Fields
        /// <summary>
        /// The int key is exposed as int?, so it reads null on an instance that has not been
        /// filled.
        /// </summary>
        [Field("pk_qb_jobtimeunbilled"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? pk_qb_jobtimeunbilled;

        [Field("qbi_txnid"), SqlType("varchar", 36)]
        public string qbi_txnid;

        [Field("txndate"), SqlType("datetime", -1)]
        public DateTime? txndate;

        [Field("entitylistid"), SqlType("varchar", 36)]
        public string entitylistid;

        [Field("entityfullname"), SqlType("varchar", 209)]
        public string entityfullname;

        [Field("jobqblistid"), SqlType("varchar", 36)]
        public string jobqblistid;

        /// <summary>
        /// The 209-character limit is one less than the 210 allowed for jobqbfullname in
        /// qb_jobcostsunbilled.
        /// </summary>
        [Field("jobqbfullname"), SqlType("varchar", 209)]
        public string jobqbfullname;

        [Field("itemservicelistid"), SqlType("varchar", 36)]
        public string itemservicelistid;

        [Field("itemservicefullname"), SqlType("varchar", 159)]
        public string itemservicefullname;

        /// <summary>
        /// The duration is kept twice, as a 20-character string here and as a float in
        /// durationminutes; no code in this class keeps the two in step.
        /// </summary>
        [Field("durationqbformat"), SqlType("varchar", 20)]
        public string durationqbformat;

        /// <summary>
        /// The float column maps to double?, so fractional minutes such as 7.5 are kept.
        /// </summary>
        [Field("durationminutes"), SqlType("float", -1)]
        public double? durationminutes;

        [Field("classlistid"), SqlType("varchar", 36)]
        public string classlistid;

        [Field("classfullname"), SqlType("varchar", 159)]
        public string classfullname;

        [Field("payrollwagelistid"), SqlType("varchar", 36)]
        public string payrollwagelistid;

        [Field("payrollwagefullname"), SqlType("varchar", 31)]
        public string payrollwagefullname;

        /// <summary>
        /// The length 2147483647 equals int.MaxValue, so the text column sets no practical length
        /// cap, unlike the varchar fields.
        /// </summary>
        [Field("notes"), SqlType("text", 2147483647)]
        public string notes;

        [Field("billablestatus"), SqlType("varchar", 20)]
        public string billablestatus;

        [Field("qbi_importby"), SqlType("varchar", 20)]
        public string qbi_importby;

        [Field("qbi_importon"), SqlType("datetime", -1)]
        public DateTime? qbi_importon;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;
        #endregion

        #region Methods
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }
        #endregion

        #region Constructors
        public qb_jobtimeunbilled(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion
}
