/*
 * One class maps a qb_jobcostsunbilled row onto public fields, one field per column, each
 * annotated with a Field name and an SqlType. Its compute and validate overrides are empty, and
 * its only constructor passes QueryParams to RelationalMapping.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    #region qb_jobcostsunbilled
    [MappingClass("qb_jobcostsunbilled"), Revision("1.0.0.0")]
    public class qb_jobcostsunbilled : RelationalMapping
    {
        #region Fields
        /// <summary>
        /// This field is NotNull but has no PrimaryKey attribute, so no field of this class is
        /// flagged as the key.
        /// </summary>
        [Field("pk_qb_jobcostsunbilled"), SqlType("int", -1), NotNull]
        public int? pk_qb_jobcostsunbilled;

        /// <summary>
        /// The smallint column is widened to int?; values past 32767 fit here but not in the
        /// column.
        /// </summary>
        [Field("rownumber"), SqlType("smallint", -1)]
        public int? rownumber;

        [Field("jobqbfullname"), SqlType("varchar", 210)]
        public string jobqbfullname;

        [Field("txntype"), SqlType("varchar", 200)]
        public string txntype;

        [Field("txndate"), SqlType("datetime", -1)]
        public DateTime? txndate;

        [Field("sourcename"), SqlType("varchar", 200)]
        public string sourcename;

        [Field("memo"), SqlType("varchar", 250)]
        public string memo;

        [Field("account"), SqlType("varchar", 100)]
        public string account;

        [Field("billingstatus"), SqlType("varchar", 50)]
        public string billingstatus;

        /// <summary>
        /// The money column is held as a double?, a binary floating-point type, so a decimal amount
        /// such as 0.10 is stored approximately and sums can be off by tiny fractions.
        /// </summary>
        [Field("amount"), SqlType("money", -1)]
        public double? amount;

        /// <summary>
        /// At 36 characters, this field has the same width as sourceqblistid and the qbi_listid
        /// field of lookup_vat.
        /// </summary>
        [Field("jobqblistid"), SqlType("varchar", 36)]
        public string jobqblistid;

        [Field("sourceqblistid"), SqlType("varchar", 36)]
        public string sourceqblistid;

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
        public qb_jobcostsunbilled(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion
}
